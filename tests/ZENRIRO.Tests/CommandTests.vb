Imports System.Reflection
Imports System.Windows.Forms

' The tree commands of the main window and the grids' copy/paste menu.
Public Class CommandTests

    <Fact>
    Public Sub TreeNodeOpensTheTowerTabOnceTheLayoutIsSaved()
        UiThread.Run(
            Sub()
                Using f As New SAMainForm
                    LayoutTests.Handler(f, "ZTbtnExam_Click") : LayoutTests.Handler(f, "ZTbtnSave_Click")
                    f.TabControl1.TabPages.Remove(f.tpgTD)
                    Dim node As TreeNode = f.TreeView1.Nodes.Find("nTadunbuzhixinxi", True)(0)
                    f.GetType().GetMethod("TreeView1_NodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.TreeView1, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
                    Assert.True(f.TabControl1.TabPages.Contains(f.tpgTD))
                    Assert.Same(f.tpgTD, f.TabControl1.SelectedTab)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ClipboardRowsArePastedIntoTheChosenGrid()
        UiThread.Run(
            Sub()
                Using f As New SAMainForm
                    Assert.Equal(2, f.ContextMenuStrip1.Items.Count)
                    f.GetType().GetMethod("ZTdgv1_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.ZTdgv1, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                    Clipboard.SetText("100" & vbTab & "1600" & vbCr & "5" & vbTab & "6")
                    f.ContextMenuStrip1.Items(1).PerformClick()
                    Assert.Equal("1600", CStr(f.ZTdgv1.Rows(0).Cells(1).Value))
                    Assert.Equal("5", CStr(f.ZTdgv1.Rows(1).Cells(0).Value))
                    ' rows copied from a spreadsheet end in CR LF, the last one too
                    f.ZTdgv1.Rows(2).Cells(0).Value = "3"
                    Clipboard.SetText("7" & vbTab & "8" & vbCrLf & "9" & vbTab & "10" & vbCrLf)
                    f.ContextMenuStrip1.Items(1).PerformClick()
                    Assert.Equal("9", CStr(f.ZTdgv1.Rows(1).Cells(0).Value))
                    Assert.Equal("3", CStr(f.ZTdgv1.Rows(2).Cells(0).Value))
                End Using
            End Sub)
    End Sub
End Class
