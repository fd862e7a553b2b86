' Handles two jobs for the main form: asking whether to save before it closes, and copying one
' numbered group of input controls into another. On close, a Yes answer writes the form's data to
' a chosen .ast file through WriteAstData, and Cancel keeps the form open. Each numbered group N
' has a kuacopy combo box and a copy button that work as a pair. Pressing the mouse on the combo
' box fills it with the other group numbers allowed by ZongTi.taCount, and the button then reads
' the combo box's Text and copies that group's sixteen fields into group N. If the combo box was
' never filled, its list is empty and the button does nothing.
Imports System.IO
Imports System.Math
Imports ZENRIRO.ReadAndWrite
Partial Public Class SAMainForm

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The MsgBoxResult is kept as an Integer and tested for Yes and Cancel only. A No answer
        ' matches neither branch, so the form closes without writing anything.
        Dim DecideInt As Integer = MsgBox("是否保存界面修改数据？", MsgBoxStyle.YesNoCancel)
        If DecideInt = MsgBoxResult.Yes Then
            Dim SaveDialog As New SaveFileDialog
            SaveDialog.Filter = "AST文件(*.ast)|*.ast"

            ' Cancelling the file dialog also cancels the close. The user goes back to the form
            ' with the edits still on screen instead of losing them.
            If SaveDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then e.Cancel = True : Exit Sub
            Dim FileName As String = Path.GetFullPath(SaveDialog.FileName)

            ' FreeFile returns an unused legacy file number. WriteAstData writes through that
            ' number, so it has to be called after FileOpen and before FileClose. Output mode
            ' creates the file, or overwrites it if it already exists.
            Dim FileNumber As Integer = FreeFile()
            FileOpen(FileNumber, FileName, OpenMode.Output, OpenAccess.Write)
            WriteAstData(FileNumber)
            FileClose(FileNumber)

            ' Reports the full path from Path.GetFullPath, so the user sees where the file
            ' actually went. TileName is used as the message box caption.
            MsgBox("数据成功保存在" & FileName, , TileName)

        ElseIf DecideInt = MsgBoxResult.Cancel Then
            ' Setting e.Cancel stops the close, so the form stays open with nothing saved.
            e.Cancel = True
        End If
    End Sub
    Private Sub ZLDGcbm1kuacopy_MouseDown(sender As Object, e As MouseEventArgs) Handles ZLDGcbm1kuacopy.MouseDown

        ' Rebuilds the list only when ZongTi.taCount is above 2. Otherwise the items already in
        ' the combo box stay as they are, and the list is empty if it was never filled.
        If ZongTi.taCount > 2 Then
            ' The list is cleared first because this runs on every mouse press. Without the clear,
            ' each press would append the numbers again and create duplicates.
            ZLDGcbm1kuacopy.Items.Clear()
            ' Offers numbers from 1 to taCount - 1 and skips this group's own number. For example,
            ' with taCount = 5 the loop yields 1 to 4, and skipping 1 leaves 2, 3 and 4.
            For i = 1 To ZongTi.taCount - 1
                If i <> 1 Then ZLDGcbm1kuacopy.Items.Add(i)
            Next
        End If
    End Sub

    Private Sub ZLDGbtnm1copy_Click(sender As Object, e As EventArgs) Handles ZLDGbtnm1copy.Click

        ' If the list was never filled there is nothing to choose, so the click does nothing.
        If ZLDGcbm1kuacopy.Items.Count = 0 Then Exit Sub
        ' The combo box Text, a string, is matched against integer cases. Text that matches none
        ' of 2 to 5 copies nothing. Case 5 can only appear in the list when taCount is at least 6.
        Select Case ZLDGcbm1kuacopy.Text
            ' Copies all sixteen fields of group 2 into group 1: twelve text boxes and four combo
            ' box selections. Each later case does the same from its own group.
            Case 2
                ZLDGtbm1b1.Text = ZLDGtbm2b1.Text
                ZLDGtbm1b2.Text = ZLDGtbm2b2.Text
                ZLDGtbm1d1.Text = ZLDGtbm2d1.Text
                ZLDGtbm1d2.Text = ZLDGtbm2d2.Text
                ZLDGtbm1h1.Text = ZLDGtbm2h1.Text
                ZLDGtbm1h2.Text = ZLDGtbm2h2.Text
                ZLDGtbm1h3.Text = ZLDGtbm2h3.Text
                ZLDGtbm1s1.Text = ZLDGtbm2s1.Text
                ZLDGtbm1diaoganbuzhi.Text = ZLDGtbm2diaoganbuzhi.Text
                ' SelectedIndex copies a position, not the item's text. The target shows whatever
                ' item sits at that position in its own list, and an index of -1 clears its
                ' selection.
                ZLDGcbm1zhulancailiao.SelectedIndex = ZLDGcbm2zhulancailiao.SelectedIndex
                ZLDGtbm1zhulanbanjing.Text = ZLDGtbm2zhulanbanjing.Text
                ZLDGcbm1diaogancailiao.SelectedIndex = ZLDGcbm2diaogancailiao.SelectedIndex
                ZLDGtbm1diaoganbanjing.Text = ZLDGtbm2diaoganbanjing.Text
                ZLDGcbm1kou.SelectedIndex = ZLDGcbm2kou.SelectedIndex
                ZLDGcbm1koucailiao.SelectedIndex = ZLDGcbm2koucailiao.SelectedIndex
                ZLDGtbm1koubanjing.Text = ZLDGtbm2koubanjing.Text

            Case 3
                ZLDGtbm1b1.Text = ZLDGtbm3b1.Text
                ZLDGtbm1b2.Text = ZLDGtbm3b2.Text
                ZLDGtbm1d1.Text = ZLDGtbm3d1.Text
                ZLDGtbm1d2.Text = ZLDGtbm3d2.Text
                ZLDGtbm1h1.Text = ZLDGtbm3h1.Text
                ZLDGtbm1h2.Text = ZLDGtbm3h2.Text
                ZLDGtbm1h3.Text = ZLDGtbm3h3.Text
                ZLDGtbm1s1.Text = ZLDGtbm3s1.Text
                ZLDGtbm1diaoganbuzhi.Text = ZLDGtbm3diaoganbuzhi.Text
                ZLDGcbm1zhulancailiao.SelectedIndex = ZLDGcbm3zhulancailiao.SelectedIndex
                ZLDGtbm1zhulanbanjing.Text = ZLDGtbm3zhulanbanjing.Text
                ZLDGcbm1diaogancailiao.SelectedIndex = ZLDGcbm3diaogancailiao.SelectedIndex
                ZLDGtbm1diaoganbanjing.Text = ZLDGtbm3diaoganbanjing.Text
                ZLDGcbm1kou.SelectedIndex = ZLDGcbm3kou.SelectedIndex
                ZLDGcbm1koucailiao.SelectedIndex = ZLDGcbm3koucailiao.SelectedIndex
                ZLDGtbm1koubanjing.Text = ZLDGtbm3koubanjing.Text

            Case 4
                ZLDGtbm1b1.Text = ZLDGtbm4b1.Text
                ZLDGtbm1b2.Text = ZLDGtbm4b2.Text
                ZLDGtbm1d1.Text = ZLDGtbm4d1.Text
                ZLDGtbm1d2.Text = ZLDGtbm4d2.Text
                ZLDGtbm1h1.Text = ZLDGtbm4h1.Text
                ZLDGtbm1h2.Text = ZLDGtbm4h2.Text
                ZLDGtbm1h3.Text = ZLDGtbm4h3.Text
                ZLDGtbm1s1.Text = ZLDGtbm4s1.Text
                ZLDGtbm1diaoganbuzhi.Text = ZLDGtbm4diaoganbuzhi.Text
                ZLDGcbm1zhulancailiao.SelectedIndex = ZLDGcbm4zhulancailiao.SelectedIndex
                ZLDGtbm1zhulanbanjing.Text = ZLDGtbm4zhulanbanjing.Text
                ZLDGcbm1diaogancailiao.SelectedIndex = ZLDGcbm4diaogancailiao.SelectedIndex
                ZLDGtbm1diaoganbanjing.Text = ZLDGtbm4diaoganbanjing.Text
                ZLDGcbm1kou.SelectedIndex = ZLDGcbm4kou.SelectedIndex
                ZLDGcbm1koucailiao.SelectedIndex = ZLDGcbm4koucailiao.SelectedIndex
                ZLDGtbm1koubanjing.Text = ZLDGtbm4koubanjing.Text

            Case 5
                ZLDGtbm1b1.Text = ZLDGtbm5b1.Text
                ZLDGtbm1b2.Text = ZLDGtbm5b2.Text
                ZLDGtbm1d1.Text = ZLDGtbm5d1.Text
                ZLDGtbm1d2.Text = ZLDGtbm5d2.Text
                ZLDGtbm1h1.Text = ZLDGtbm5h1.Text
                ZLDGtbm1h2.Text = ZLDGtbm5h2.Text
                ZLDGtbm1h3.Text = ZLDGtbm5h3.Text
                ZLDGtbm1s1.Text = ZLDGtbm5s1.Text
                ZLDGtbm1diaoganbuzhi.Text = ZLDGtbm5diaoganbuzhi.Text
                ZLDGcbm1zhulancailiao.SelectedIndex = ZLDGcbm5zhulancailiao.SelectedIndex
                ZLDGtbm1zhulanbanjing.Text = ZLDGtbm5zhulanbanjing.Text
                ZLDGcbm1diaogancailiao.SelectedIndex = ZLDGcbm5diaogancailiao.SelectedIndex
                ZLDGtbm1diaoganbanjing.Text = ZLDGtbm5diaoganbanjing.Text
                ZLDGcbm1kou.SelectedIndex = ZLDGcbm5kou.SelectedIndex
                ZLDGcbm1koucailiao.SelectedIndex = ZLDGcbm5koucailiao.SelectedIndex
                ZLDGtbm1koubanjing.Text = ZLDGtbm5koubanjing.Text
        End Select

    End Sub
    ''' <summary>
    ''' Same filling rule as group 1, using the same threshold of taCount above 2. With taCount = 3
    ''' the loop runs i = 1 to 2, skips 2, and offers only 1.
    ''' </summary>
    Private Sub ZLDGcbm2kuacopy_MouseDown(sender As Object, e As MouseEventArgs) Handles ZLDGcbm2kuacopy.MouseDown

        If ZongTi.taCount > 2 Then
            ' Cleared on every press, so items left over from a larger earlier taCount do not stay
            ' in the list.
            ZLDGcbm2kuacopy.Items.Clear()
            For i = 1 To ZongTi.taCount - 1
                If i <> 2 Then ZLDGcbm2kuacopy.Items.Add(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies into group 2 from the group chosen in ZLDGcbm2kuacopy. The field set and order match
    ''' the group 1 handler, with the source and target numbers swapped.
    ''' </summary>
    Private Sub ZLDGbtnm2copy_Click(sender As Object, e As EventArgs) Handles ZLDGbtnm2copy.Click

        ' An empty list means the combo box was never filled, so no source is chosen and the click
        ' does nothing.
        If ZLDGcbm2kuacopy.Items.Count = 0 Then Exit Sub
        ' Cases 1, 3, 4 and 5 cover every number except 2. The MouseDown handler never offers 2,
        ' so this group is never copied onto itself.
        Select Case ZLDGcbm2kuacopy.Text
            ' Copies all sixteen group 1 fields into group 2. Text boxes take the Text, and combo
            ' boxes take the SelectedIndex.
            Case 1
                ZLDGtbm2b1.Text = ZLDGtbm1b1.Text
                ZLDGtbm2b2.Text = ZLDGtbm1b2.Text
                ZLDGtbm2d1.Text = ZLDGtbm1d1.Text
                ZLDGtbm2d2.Text = ZLDGtbm1d2.Text
                ZLDGtbm2h1.Text = ZLDGtbm1h1.Text
                ZLDGtbm2h2.Text = ZLDGtbm1h2.Text
                ZLDGtbm2h3.Text = ZLDGtbm1h3.Text
                ZLDGtbm2s1.Text = ZLDGtbm1s1.Text
                ZLDGtbm2diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                ZLDGcbm2zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                ZLDGtbm2zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                ZLDGcbm2diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                ZLDGtbm2diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                ZLDGcbm2kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                ZLDGcbm2koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                ZLDGtbm2koubanjing.Text = ZLDGtbm1koubanjing.Text
            Case 3
                ZLDGtbm2b1.Text = ZLDGtbm3b1.Text
                ZLDGtbm2b2.Text = ZLDGtbm3b2.Text
                ZLDGtbm2d1.Text = ZLDGtbm3d1.Text
                ZLDGtbm2d2.Text = ZLDGtbm3d2.Text
                ZLDGtbm2h1.Text = ZLDGtbm3h1.Text
                ZLDGtbm2h2.Text = ZLDGtbm3h2.Text
                ZLDGtbm2h3.Text = ZLDGtbm3h3.Text
                ZLDGtbm2s1.Text = ZLDGtbm3s1.Text
                ZLDGtbm2diaoganbuzhi.Text = ZLDGtbm3diaoganbuzhi.Text
                ZLDGcbm2zhulancailiao.SelectedIndex = ZLDGcbm3zhulancailiao.SelectedIndex
                ZLDGtbm2zhulanbanjing.Text = ZLDGtbm3zhulanbanjing.Text
                ZLDGcbm2diaogancailiao.SelectedIndex = ZLDGcbm3diaogancailiao.SelectedIndex
                ZLDGtbm2diaoganbanjing.Text = ZLDGtbm3diaoganbanjing.Text
                ZLDGcbm2kou.SelectedIndex = ZLDGcbm3kou.SelectedIndex
                ZLDGcbm2koucailiao.SelectedIndex = ZLDGcbm3koucailiao.SelectedIndex
                ZLDGtbm2koubanjing.Text = ZLDGtbm3koubanjing.Text
            Case 4
                ZLDGtbm2b1.Text = ZLDGtbm4b1.Text
                ZLDGtbm2b2.Text = ZLDGtbm4b2.Text
                ZLDGtbm2d1.Text = ZLDGtbm4d1.Text
                ZLDGtbm2d2.Text = ZLDGtbm4d2.Text
                ZLDGtbm2h1.Text = ZLDGtbm4h1.Text
                ZLDGtbm2h2.Text = ZLDGtbm4h2.Text
                ZLDGtbm2h3.Text = ZLDGtbm4h3.Text
                ZLDGtbm2s1.Text = ZLDGtbm4s1.Text
                ZLDGtbm2diaoganbuzhi.Text = ZLDGtbm4diaoganbuzhi.Text
                ZLDGcbm2zhulancailiao.SelectedIndex = ZLDGcbm4zhulancailiao.SelectedIndex
                ZLDGtbm2zhulanbanjing.Text = ZLDGtbm4zhulanbanjing.Text
                ZLDGcbm2diaogancailiao.SelectedIndex = ZLDGcbm4diaogancailiao.SelectedIndex
                ZLDGtbm2diaoganbanjing.Text = ZLDGtbm4diaoganbanjing.Text
                ZLDGcbm2kou.SelectedIndex = ZLDGcbm4kou.SelectedIndex
                ZLDGcbm2koucailiao.SelectedIndex = ZLDGcbm4koucailiao.SelectedIndex
                ZLDGtbm2koubanjing.Text = ZLDGtbm4koubanjing.Text
            Case 5
                ZLDGtbm2b1.Text = ZLDGtbm5b1.Text
                ZLDGtbm2b2.Text = ZLDGtbm5b2.Text
                ZLDGtbm2d1.Text = ZLDGtbm5d1.Text
                ZLDGtbm2d2.Text = ZLDGtbm5d2.Text
                ZLDGtbm2h1.Text = ZLDGtbm5h1.Text
                ZLDGtbm2h2.Text = ZLDGtbm5h2.Text
                ZLDGtbm2h3.Text = ZLDGtbm5h3.Text
                ZLDGtbm2s1.Text = ZLDGtbm5s1.Text
                ZLDGtbm2diaoganbuzhi.Text = ZLDGtbm5diaoganbuzhi.Text
                ZLDGcbm2zhulancailiao.SelectedIndex = ZLDGcbm5zhulancailiao.SelectedIndex
                ZLDGtbm2zhulanbanjing.Text = ZLDGtbm5zhulanbanjing.Text
                ZLDGcbm2diaogancailiao.SelectedIndex = ZLDGcbm5diaogancailiao.SelectedIndex
                ZLDGtbm2diaoganbanjing.Text = ZLDGtbm5diaoganbanjing.Text
                ZLDGcbm2kou.SelectedIndex = ZLDGcbm5kou.SelectedIndex
                ZLDGcbm2koucailiao.SelectedIndex = ZLDGcbm5koucailiao.SelectedIndex
                ZLDGtbm2koubanjing.Text = ZLDGtbm5koubanjing.Text
        End Select

    End Sub
    ''' <summary>
    ''' The list is rebuilt only when taCount is above 3. With taCount = 4 the loop offers 1 and 2,
    ''' because 3 is both this group's number and the loop's upper bound. With taCount of 3 or less,
    ''' the previous items are left unchanged.
    ''' </summary>
    Private Sub ZLDGcbm3kuacopy_MouseDown(sender As Object, e As MouseEventArgs) Handles ZLDGcbm3kuacopy.MouseDown

        If ZongTi.taCount > 3 Then
            ' Clearing before adding keeps each number in the list once, however many times the
            ' combo box is pressed.
            ZLDGcbm3kuacopy.Items.Clear()
            For i = 1 To ZongTi.taCount - 1
                If i <> 3 Then ZLDGcbm3kuacopy.Items.Add(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the chosen group's sixteen fields into the group 3 controls, in the same order as the
    ''' other copy handlers.
    ''' </summary>
    Private Sub ZLDGbtnm3copy_Click(sender As Object, e As EventArgs) Handles ZLDGbtnm3copy.Click

        ' Exits when the combo box has no items, which includes the case where it was never
        ' filled.
        If ZLDGcbm3kuacopy.Items.Count = 0 Then Exit Sub
        ' Cases 1, 2, 4 and 5 cover every number except 3. Text that is not one of these numbers
        ' falls through and copies nothing.
        Select Case ZLDGcbm3kuacopy.Text
            ' Group 1 into group 3. Combo box selections are copied by index position, as in the
            ' other cases.
            Case 1
                ZLDGtbm3b1.Text = ZLDGtbm1b1.Text
                ZLDGtbm3b2.Text = ZLDGtbm1b2.Text
                ZLDGtbm3d1.Text = ZLDGtbm1d1.Text
                ZLDGtbm3d2.Text = ZLDGtbm1d2.Text
                ZLDGtbm3h1.Text = ZLDGtbm1h1.Text
                ZLDGtbm3h2.Text = ZLDGtbm1h2.Text
                ZLDGtbm3h3.Text = ZLDGtbm1h3.Text
                ZLDGtbm3s1.Text = ZLDGtbm1s1.Text
                ZLDGtbm3diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                ZLDGcbm3zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                ZLDGtbm3zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                ZLDGcbm3diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                ZLDGtbm3diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                ZLDGcbm3kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                ZLDGcbm3koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                ZLDGtbm3koubanjing.Text = ZLDGtbm1koubanjing.Text
            Case 2
                ZLDGtbm3b1.Text = ZLDGtbm2b1.Text
                ZLDGtbm3b2.Text = ZLDGtbm2b2.Text
                ZLDGtbm3d1.Text = ZLDGtbm2d1.Text
                ZLDGtbm3d2.Text = ZLDGtbm2d2.Text
                ZLDGtbm3h1.Text = ZLDGtbm2h1.Text
                ZLDGtbm3h2.Text = ZLDGtbm2h2.Text
                ZLDGtbm3h3.Text = ZLDGtbm2h3.Text
                ZLDGtbm3s1.Text = ZLDGtbm2s1.Text
                ZLDGtbm3diaoganbuzhi.Text = ZLDGtbm2diaoganbuzhi.Text
                ZLDGcbm3zhulancailiao.SelectedIndex = ZLDGcbm2zhulancailiao.SelectedIndex
                ZLDGtbm3zhulanbanjing.Text = ZLDGtbm2zhulanbanjing.Text
                ZLDGcbm3diaogancailiao.SelectedIndex = ZLDGcbm2diaogancailiao.SelectedIndex
                ZLDGtbm3diaoganbanjing.Text = ZLDGtbm2diaoganbanjing.Text
                ZLDGcbm3kou.SelectedIndex = ZLDGcbm2kou.SelectedIndex
                ZLDGcbm3koucailiao.SelectedIndex = ZLDGcbm2koucailiao.SelectedIndex
                ZLDGtbm3koubanjing.Text = ZLDGtbm2koubanjing.Text
            Case 4
                ZLDGtbm3b1.Text = ZLDGtbm4b1.Text
                ZLDGtbm3b2.Text = ZLDGtbm4b2.Text
                ZLDGtbm3d1.Text = ZLDGtbm4d1.Text
                ZLDGtbm3d2.Text = ZLDGtbm4d2.Text
                ZLDGtbm3h1.Text = ZLDGtbm4h1.Text
                ZLDGtbm3h2.Text = ZLDGtbm4h2.Text
                ZLDGtbm3h3.Text = ZLDGtbm4h3.Text
                ZLDGtbm3s1.Text = ZLDGtbm4s1.Text
                ZLDGtbm3diaoganbuzhi.Text = ZLDGtbm4diaoganbuzhi.Text
                ZLDGcbm3zhulancailiao.SelectedIndex = ZLDGcbm4zhulancailiao.SelectedIndex
                ZLDGtbm3zhulanbanjing.Text = ZLDGtbm4zhulanbanjing.Text
                ZLDGcbm3diaogancailiao.SelectedIndex = ZLDGcbm4diaogancailiao.SelectedIndex
                ZLDGtbm3diaoganbanjing.Text = ZLDGtbm4diaoganbanjing.Text
                ZLDGcbm3kou.SelectedIndex = ZLDGcbm4kou.SelectedIndex
                ZLDGcbm3koucailiao.SelectedIndex = ZLDGcbm4koucailiao.SelectedIndex
                ZLDGtbm3koubanjing.Text = ZLDGtbm4koubanjing.Text
            Case 5
                ZLDGtbm3b1.Text = ZLDGtbm5b1.Text
                ZLDGtbm3b2.Text = ZLDGtbm5b2.Text
                ZLDGtbm3d1.Text = ZLDGtbm5d1.Text
                ZLDGtbm3d2.Text = ZLDGtbm5d2.Text
                ZLDGtbm3h1.Text = ZLDGtbm5h1.Text
                ZLDGtbm3h2.Text = ZLDGtbm5h2.Text
                ZLDGtbm3h3.Text = ZLDGtbm5h3.Text
                ZLDGtbm3s1.Text = ZLDGtbm5s1.Text
                ZLDGtbm3diaoganbuzhi.Text = ZLDGtbm5diaoganbuzhi.Text
                ZLDGcbm3zhulancailiao.SelectedIndex = ZLDGcbm5zhulancailiao.SelectedIndex
                ZLDGtbm3zhulanbanjing.Text = ZLDGtbm5zhulanbanjing.Text
                ZLDGcbm3diaogancailiao.SelectedIndex = ZLDGcbm5diaogancailiao.SelectedIndex
                ZLDGtbm3diaoganbanjing.Text = ZLDGtbm5diaoganbanjing.Text
                ZLDGcbm3kou.SelectedIndex = ZLDGcbm5kou.SelectedIndex
                ZLDGcbm3koucailiao.SelectedIndex = ZLDGcbm5koucailiao.SelectedIndex
                ZLDGtbm3koubanjing.Text = ZLDGtbm5koubanjing.Text
        End Select

    End Sub
    ''' <summary>
    ''' The list is rebuilt only when taCount is above 4. For example, with taCount = 6 the loop
    ''' runs i = 1 to 5, skips 4, and offers 1, 2, 3 and 5.
    ''' </summary>
    Private Sub ZLDGcbm4kuacopy_MouseDown(sender As Object, e As MouseEventArgs) Handles ZLDGcbm4kuacopy.MouseDown

        If ZongTi.taCount > 4 Then
            ' Cleared each time so the list always matches the current taCount instead of keeping
            ' numbers from an earlier value.
            ZLDGcbm4kuacopy.Items.Clear()
            For i = 1 To ZongTi.taCount - 1
                If i <> 4 Then ZLDGcbm4kuacopy.Items.Add(i)
            Next
        End If
    End Sub

End Class
