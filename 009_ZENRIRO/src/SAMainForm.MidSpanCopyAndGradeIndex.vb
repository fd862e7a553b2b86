' Copies the full set of inputs from one numbered group of controls into group 4 or group 5,
' refreshes the item chosen in TDcbTabianhao, and turns grade names into integer positions. In
' each copy handler, a combo box names the source group, and a click copies every text box and
' combo selection from that group onto the target. The combo for group 5 is refilled on each mouse
' press, so its choices follow the current value of taCount. Button2 marks loaded entries in
' arrRecordTa and then moves the TDcbTabianhao selection away and back, so its change handling
' runs again for the same item.
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

#Region "注立杆主脚"
    ''' <summary>
    ''' Copies sixteen inputs into group 4: twelve text values and four combo selections. The combo
    ''' values are copied by SelectedIndex rather than by text, so a copy keeps the same choice only
    ''' if both combos list the same items in the same order.
    ''' </summary>
    Private Sub ZLDGbtnm4copy_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles ZLDGbtnm4copy.Click
        ' An empty source list means nothing can be chosen, so the handler returns before reading
        ' Text.
        If ZLDGcbm4kuacopy.Items.Count = 0 Then Exit Sub
        ' The combo's text is compared numerically with the integer case values, so it must hold a
        ' number. There is no Case 4 because group 4 is the target, and a value with no matching
        ' case leaves every field unchanged.
        Select Case ZLDGcbm4kuacopy.Text
            Case 1
                Me.ZLDGtbm4b1.Text = ZLDGtbm1b1.Text
                Me.ZLDGtbm4b2.Text = ZLDGtbm1b2.Text
                Me.ZLDGtbm4d1.Text = ZLDGtbm1d1.Text
                Me.ZLDGtbm4d2.Text = ZLDGtbm1d2.Text
                Me.ZLDGtbm4h1.Text = ZLDGtbm1h1.Text
                Me.ZLDGtbm4h2.Text = ZLDGtbm1h2.Text
                Me.ZLDGtbm4h3.Text = ZLDGtbm1h3.Text
                Me.ZLDGtbm4s1.Text = ZLDGtbm1s1.Text
                Me.ZLDGtbm4diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                Me.ZLDGcbm4zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                Me.ZLDGtbm4zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                Me.ZLDGcbm4diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                Me.ZLDGtbm4diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                Me.ZLDGcbm4kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                Me.ZLDGcbm4koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                Me.ZLDGtbm4koubanjing.Text = ZLDGtbm1koubanjing.Text
            Case 2
                Me.ZLDGtbm4b1.Text = ZLDGtbm2b1.Text
                Me.ZLDGtbm4b2.Text = ZLDGtbm2b2.Text
                Me.ZLDGtbm4d1.Text = ZLDGtbm2d1.Text
                Me.ZLDGtbm4d2.Text = ZLDGtbm2d2.Text
                Me.ZLDGtbm4h1.Text = ZLDGtbm2h1.Text
                Me.ZLDGtbm4h2.Text = ZLDGtbm2h2.Text
                Me.ZLDGtbm4h3.Text = ZLDGtbm2h3.Text
                Me.ZLDGtbm4s1.Text = ZLDGtbm2s1.Text
                Me.ZLDGtbm4diaoganbuzhi.Text = ZLDGtbm2diaoganbuzhi.Text
                Me.ZLDGcbm4zhulancailiao.SelectedIndex = ZLDGcbm2zhulancailiao.SelectedIndex
                Me.ZLDGtbm4zhulanbanjing.Text = ZLDGtbm2zhulanbanjing.Text
                Me.ZLDGcbm4diaogancailiao.SelectedIndex = ZLDGcbm2diaogancailiao.SelectedIndex
                Me.ZLDGtbm4diaoganbanjing.Text = ZLDGtbm2diaoganbanjing.Text
                Me.ZLDGcbm4kou.SelectedIndex = ZLDGcbm2kou.SelectedIndex
                Me.ZLDGcbm4koucailiao.SelectedIndex = ZLDGcbm2koucailiao.SelectedIndex
                Me.ZLDGtbm4koubanjing.Text = ZLDGtbm2koubanjing.Text
            Case 3
                Me.ZLDGtbm4b1.Text = ZLDGtbm3b1.Text
                Me.ZLDGtbm4b2.Text = ZLDGtbm3b2.Text
                Me.ZLDGtbm4d1.Text = ZLDGtbm3d1.Text
                Me.ZLDGtbm4d2.Text = ZLDGtbm3d2.Text
                Me.ZLDGtbm4h1.Text = ZLDGtbm3h1.Text
                Me.ZLDGtbm4h2.Text = ZLDGtbm3h2.Text
                Me.ZLDGtbm4h3.Text = ZLDGtbm3h3.Text
                Me.ZLDGtbm4s1.Text = ZLDGtbm3s1.Text
                Me.ZLDGtbm4diaoganbuzhi.Text = ZLDGtbm3diaoganbuzhi.Text
                Me.ZLDGcbm4zhulancailiao.SelectedIndex = ZLDGcbm3zhulancailiao.SelectedIndex
                Me.ZLDGtbm4zhulanbanjing.Text = ZLDGtbm3zhulanbanjing.Text
                Me.ZLDGcbm4diaogancailiao.SelectedIndex = ZLDGcbm3diaogancailiao.SelectedIndex
                Me.ZLDGtbm4diaoganbanjing.Text = ZLDGtbm3diaoganbanjing.Text
                Me.ZLDGcbm4kou.SelectedIndex = ZLDGcbm3kou.SelectedIndex
                Me.ZLDGcbm4koucailiao.SelectedIndex = ZLDGcbm3koucailiao.SelectedIndex
                Me.ZLDGtbm4koubanjing.Text = ZLDGtbm3koubanjing.Text

            ' Group 5 is handled like groups 1 to 3, with each of its sixteen inputs copied onto
            ' the matching group-4 control.
            Case 5
                Me.ZLDGtbm4b1.Text = ZLDGtbm5b1.Text
                Me.ZLDGtbm4b2.Text = ZLDGtbm5b2.Text
                Me.ZLDGtbm4d1.Text = ZLDGtbm5d1.Text
                Me.ZLDGtbm4d2.Text = ZLDGtbm5d2.Text
                Me.ZLDGtbm4h1.Text = ZLDGtbm5h1.Text
                Me.ZLDGtbm4h2.Text = ZLDGtbm5h2.Text
                Me.ZLDGtbm4h3.Text = ZLDGtbm5h3.Text
                Me.ZLDGtbm4s1.Text = ZLDGtbm5s1.Text
                Me.ZLDGtbm4diaoganbuzhi.Text = ZLDGtbm5diaoganbuzhi.Text
                Me.ZLDGcbm4zhulancailiao.SelectedIndex = ZLDGcbm5zhulancailiao.SelectedIndex
                Me.ZLDGtbm4zhulanbanjing.Text = ZLDGtbm5zhulanbanjing.Text
                Me.ZLDGcbm4diaogancailiao.SelectedIndex = ZLDGcbm5diaogancailiao.SelectedIndex
                Me.ZLDGtbm4diaoganbanjing.Text = ZLDGtbm5diaoganbanjing.Text
                Me.ZLDGcbm4kou.SelectedIndex = ZLDGcbm5kou.SelectedIndex
                Me.ZLDGcbm4koucailiao.SelectedIndex = ZLDGcbm5koucailiao.SelectedIndex
                Me.ZLDGtbm4koubanjing.Text = ZLDGtbm5koubanjing.Text
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds the list of copy sources for group 5 each time the combo is pressed, so it reflects
    ''' taCount at that moment. For example, taCount = 7 gives the items 1, 2, 3, 4, 6.
    ''' </summary>
    Private Sub ZLDGcbm5kuacopy_MouseDown(ByVal sender As System.Object, _
                         ByVal e As System.Windows.Forms.MouseEventArgs) _
                         Handles ZLDGcbm5kuacopy.MouseDown
        ' When taCount is 5 or less, the list is not touched and keeps its earlier items. If it
        ' was never filled, it stays empty and the copy button does nothing.
        If taCount > 5 Then
            Me.ZLDGcbm5kuacopy.Items.Clear()
            ' The loop stops at taCount - 1, and group 5 is skipped so that it cannot be offered
            ' as its own source.
            For i As Integer = 1 To taCount - 1
                If i <> 5 Then Me.ZLDGcbm5kuacopy.Items.Add(i)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the group 4 handler, with group 5 as the target and groups 1 to 4 as sources. Combo
    ''' values are again copied by SelectedIndex.
    ''' </summary>
    Private Sub ZLDGbtnm5copy_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles ZLDGbtnm5copy.Click
        If ZLDGcbm5kuacopy.Items.Count = 0 Then Exit Sub
        ' The list can contain numbers above 5, such as 6 when taCount is 7, but only 1 to 4 have
        ' cases here. Choosing any other number leaves group 5 unchanged.
        Select Case ZLDGcbm5kuacopy.Text
            Case 1
                Me.ZLDGtbm5b1.Text = ZLDGtbm1b1.Text
                Me.ZLDGtbm5b2.Text = ZLDGtbm1b2.Text
                Me.ZLDGtbm5d1.Text = ZLDGtbm1d1.Text
                Me.ZLDGtbm5d2.Text = ZLDGtbm1d2.Text
                Me.ZLDGtbm5h1.Text = ZLDGtbm1h1.Text
                Me.ZLDGtbm5h2.Text = ZLDGtbm1h2.Text
                Me.ZLDGtbm5h3.Text = ZLDGtbm1h3.Text
                Me.ZLDGtbm5s1.Text = ZLDGtbm1s1.Text
                Me.ZLDGtbm5diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                Me.ZLDGcbm5zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                Me.ZLDGtbm5zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                Me.ZLDGcbm5diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                Me.ZLDGtbm5diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                Me.ZLDGcbm5kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                Me.ZLDGcbm5koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                Me.ZLDGtbm5koubanjing.Text = ZLDGtbm1koubanjing.Text
            Case 2
                Me.ZLDGtbm5b1.Text = ZLDGtbm2b1.Text
                Me.ZLDGtbm5b2.Text = ZLDGtbm2b2.Text
                Me.ZLDGtbm5d1.Text = ZLDGtbm2d1.Text
                Me.ZLDGtbm5d2.Text = ZLDGtbm2d2.Text
                Me.ZLDGtbm5h1.Text = ZLDGtbm2h1.Text
                Me.ZLDGtbm5h2.Text = ZLDGtbm2h2.Text
                Me.ZLDGtbm5h3.Text = ZLDGtbm2h3.Text
                Me.ZLDGtbm5s1.Text = ZLDGtbm2s1.Text
                Me.ZLDGtbm5diaoganbuzhi.Text = ZLDGtbm2diaoganbuzhi.Text
                Me.ZLDGcbm5zhulancailiao.SelectedIndex = ZLDGcbm2zhulancailiao.SelectedIndex
                Me.ZLDGtbm5zhulanbanjing.Text = ZLDGtbm2zhulanbanjing.Text
                Me.ZLDGcbm5diaogancailiao.SelectedIndex = ZLDGcbm2diaogancailiao.SelectedIndex
                Me.ZLDGtbm5diaoganbanjing.Text = ZLDGtbm2diaoganbanjing.Text
                Me.ZLDGcbm5kou.SelectedIndex = ZLDGcbm2kou.SelectedIndex
                Me.ZLDGcbm5koucailiao.SelectedIndex = ZLDGcbm2koucailiao.SelectedIndex
                Me.ZLDGtbm5koubanjing.Text = ZLDGtbm2koubanjing.Text
            Case 3
                Me.ZLDGtbm5b1.Text = ZLDGtbm3b1.Text
                Me.ZLDGtbm5b2.Text = ZLDGtbm3b2.Text
                Me.ZLDGtbm5d1.Text = ZLDGtbm3d1.Text
                Me.ZLDGtbm5d2.Text = ZLDGtbm3d2.Text
                Me.ZLDGtbm5h1.Text = ZLDGtbm3h1.Text
                Me.ZLDGtbm5h2.Text = ZLDGtbm3h2.Text
                Me.ZLDGtbm5h3.Text = ZLDGtbm3h3.Text
                Me.ZLDGtbm5s1.Text = ZLDGtbm3s1.Text
                Me.ZLDGtbm5diaoganbuzhi.Text = ZLDGtbm3diaoganbuzhi.Text
                Me.ZLDGcbm5zhulancailiao.SelectedIndex = ZLDGcbm3zhulancailiao.SelectedIndex
                Me.ZLDGtbm5zhulanbanjing.Text = ZLDGtbm3zhulanbanjing.Text
                Me.ZLDGcbm5diaogancailiao.SelectedIndex = ZLDGcbm3diaogancailiao.SelectedIndex
                Me.ZLDGtbm5diaoganbanjing.Text = ZLDGtbm3diaoganbanjing.Text
                Me.ZLDGcbm5kou.SelectedIndex = ZLDGcbm3kou.SelectedIndex
                Me.ZLDGcbm5koucailiao.SelectedIndex = ZLDGcbm3koucailiao.SelectedIndex
                Me.ZLDGtbm5koubanjing.Text = ZLDGtbm3koubanjing.Text
            ' Group 4 is a valid source here because the target is group 5.
            Case 4
                Me.ZLDGtbm5b1.Text = ZLDGtbm4b1.Text
                Me.ZLDGtbm5b2.Text = ZLDGtbm4b2.Text
                Me.ZLDGtbm5d1.Text = ZLDGtbm4d1.Text
                Me.ZLDGtbm5d2.Text = ZLDGtbm4d2.Text
                Me.ZLDGtbm5h1.Text = ZLDGtbm4h1.Text
                Me.ZLDGtbm5h2.Text = ZLDGtbm4h2.Text
                Me.ZLDGtbm5h3.Text = ZLDGtbm4h3.Text
                Me.ZLDGtbm5s1.Text = ZLDGtbm4s1.Text
                Me.ZLDGtbm5diaoganbuzhi.Text = ZLDGtbm4diaoganbuzhi.Text
                Me.ZLDGcbm5zhulancailiao.SelectedIndex = ZLDGcbm4zhulancailiao.SelectedIndex
                Me.ZLDGtbm5zhulanbanjing.Text = ZLDGtbm4zhulanbanjing.Text
                Me.ZLDGcbm5diaogancailiao.SelectedIndex = ZLDGcbm4diaogancailiao.SelectedIndex
                Me.ZLDGtbm5diaoganbanjing.Text = ZLDGtbm4diaoganbanjing.Text
                Me.ZLDGcbm5kou.SelectedIndex = ZLDGcbm4kou.SelectedIndex
                Me.ZLDGcbm5koucailiao.SelectedIndex = ZLDGcbm4koucailiao.SelectedIndex
                Me.ZLDGtbm5koubanjing.Text = ZLDGtbm4koubanjing.Text
        End Select
    End Sub

#End Region
    ''' <summary>
    ''' First records which entries are loaded, then forces a fresh selection of the current
    ''' TDcbTabianhao item.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        For i As Integer = 1 To arrRecordTa.Length - 1
            ' Entries whose arrJieDuan is Nothing are skipped and keep whatever value arrRecordTa
            ' already held for them. Index 0 is never visited.
            If TaDunData.arrTa(i).arrJieDuan Is Nothing Then Continue For
            ' A loaded entry stores its own index in the matching slot.
            arrRecordTa(i) = i
        Next
        Dim index, m As Integer
        ' The displayed text is converted implicitly to an integer and treated as a 1-based
        ' number, so that item is expected at zero-based position index - 1.
        index = TDcbTabianhao.Text
        m = TDcbTabianhao.Items.Count
        ' With a single item, there is nowhere to move the selection and back, so showTadun is
        ' called directly.
        If m = 1 Then
            showTadun()
        Else
            ' The code first steps off the current item. For the last item it goes to the previous
            ' one (index - 2); for any other item it goes to the next one, whose zero-based
            ' position is index. For example, with m = 4, index 4 goes to position 2, and index 2
            ' goes to position 2 as well.
            If index = m Then
                TDcbTabianhao.SelectedIndex = index - 2
            Else
                TDcbTabianhao.SelectedIndex = index
            End If
            ' Returning to index - 1 restores the original selection. Because SelectedIndex really
            ' changed twice, change handling runs for the original item instead of being skipped
            ' as a no-op reassignment.
            TDcbTabianhao.SelectedIndex = index - 1
        End If
    End Sub
    ''' <summary>
    ''' Maps a grade name to a fixed position: Q235 to Q420 give 0 to 3, and f1860 down to f540 give
    ''' 4 to 11. The matching is exact and case-sensitive.
    ''' </summary>
    Public Function fIndex(ByVal str As String) As Integer
        Select Case str
            Case "Q235"
                fIndex = 0
            Case "Q345"
                fIndex = 1
            Case "Q390"
                fIndex = 2
            Case "Q420"
                fIndex = 3
            Case "f1860"
                fIndex = 4
            Case "f1770"
                fIndex = 5
            Case "f1670"
                fIndex = 6
            Case "f1570"
                fIndex = 7
            Case "f1470"
                fIndex = 8
            Case "f930"
                fIndex = 9
            Case "f785"
                fIndex = 10
            Case "f540"
                fIndex = 11
            ' The empty string maps to 0 on purpose, and any unlisted string also returns 0
            ' because the function result defaults to 0. So an unknown name cannot be told apart
            ' from Q235.
            Case ""
                fIndex = 0
        End Select
    End Function
End Class
