' Stand-in for ExpTreeLib.ExpTree (the shell folder tree control) and SystemImageListManager,
' written over System.IO and a WinForms TreeView. Selecting a node raises ExpTreeNodeSelected.

''' <summary>A folder tree starting at My Computer; folders load when their node opens.</summary>
Public Class ExpTree
    Inherits UserControl

    Public Enum StartDir
        Desktop = 0
        MyComputer = 17
        MyDocuments = 5
    End Enum

    Public Event ExpTreeNodeSelected(pathName As String, CSI As CShItem)

    Private ReadOnly _tree As New TreeView()
    Private _root As CShItem
    Private _startDir As StartDir = StartDir.MyComputer
    Private Const Placeholder As String = "..."

    Public Sub New()
        _tree.Dock = DockStyle.Fill
        _tree.HideSelection = False
        Controls.Add(_tree)
        AddHandler _tree.BeforeExpand, AddressOf OnBeforeExpand
        AddHandler _tree.AfterSelect, AddressOf OnAfterSelect
        RootItem = New CShItem()
    End Sub

    Public Property ShowRootLines As Boolean
        Get
            Return _tree.ShowRootLines
        End Get
        Set(value As Boolean)
            _tree.ShowRootLines = value
        End Set
    End Property

    Public Property StartUpDirectory As StartDir
        Get
            Return _startDir
        End Get
        Set(value As StartDir)
            _startDir = value
            If value = StartDir.MyDocuments Then
                RootItem = New CShItem(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
            Else
                RootItem = New CShItem()
            End If
        End Set
    End Property

    ''' <summary>The item at the top of the tree; setting it rebuilds the tree from there.</summary>
    Public Property RootItem As CShItem
        Get
            Return _root
        End Get
        Set(value As CShItem)
            If value Is Nothing OrElse Not value.IsFolder Then Exit Property
            _root = value
            _tree.Nodes.Clear()
            Dim node = MakeNode(value)
            _tree.Nodes.Add(node)
            node.Expand()
        End Set
    End Property

    Public ReadOnly Property SelectedItem As CShItem
        Get
            If _tree.SelectedNode Is Nothing Then Return Nothing
            Return DirectCast(_tree.SelectedNode.Tag, CShItem)
        End Get
    End Property

    ''' <summary>Reloads the tree and selects the same folder again (raising ExpTreeNodeSelected).</summary>
    Public Sub RefreshTree(Optional rootCSI As CShItem = Nothing)
        Dim selected = SelectedItem
        RootItem = If(rootCSI, _root)
        If selected IsNot Nothing Then
            If Not ExpandANode(selected) Then _tree.SelectedNode = _tree.Nodes(0)
        End If
    End Sub

    ''' <summary>Opens the tree down to a folder and selects it.</summary>
    Public Function ExpandANode(newPath As String) As Boolean
        Dim target = CShItem.NormalPath(newPath)
        If Not Directory.Exists(target) Then Return False
        Dim nodes = _tree.Nodes
        Dim found As TreeNode = Nothing
        Do
            Dim nextNode As TreeNode = Nothing
            For Each n As TreeNode In nodes
                Dim item = DirectCast(n.Tag, CShItem)
                If Not item.IsFileSystem OrElse IsSameOrParent(item.Path, target) Then
                    If item.IsFileSystem AndAlso (nextNode Is Nothing OrElse item.Path.Length > DirectCast(nextNode.Tag, CShItem).Path.Length) Then
                        nextNode = n
                    ElseIf Not item.IsFileSystem Then
                        nextNode = n
                    End If
                End If
            Next
            If nextNode Is Nothing Then Exit Do
            found = nextNode
            If DirectCast(found.Tag, CShItem).Path = target Then Exit Do
            found.Expand()
            nodes = found.Nodes
        Loop
        If found Is Nothing OrElse DirectCast(found.Tag, CShItem).Path <> target Then Return False
        If _tree.SelectedNode Is found Then
            OnAfterSelect(_tree, New TreeViewEventArgs(found))
        Else
            _tree.SelectedNode = found
        End If
        found.EnsureVisible()
        Return True
    End Function

    Public Function ExpandANode(newItem As CShItem) As Boolean
        If newItem Is Nothing Then Return False
        Return ExpandANode(newItem.Path)
    End Function

    Private Shared Function IsSameOrParent(parent As String, child As String) As Boolean
        If parent = child Then Return True
        Dim p = If(parent.EndsWith(Path.DirectorySeparatorChar), parent, parent & Path.DirectorySeparatorChar)
        Return child.StartsWith(p, StringComparison.Ordinal)
    End Function

    Private Shared Function MakeNode(item As CShItem) As TreeNode
        Dim node As New TreeNode(item.DisplayName) With {.Tag = item}
        node.Nodes.Add(Placeholder)
        Return node
    End Function

    Private Sub OnBeforeExpand(sender As Object, e As TreeViewCancelEventArgs)
        Dim node = e.Node
        If node.Nodes.Count = 1 AndAlso node.Nodes(0).Tag Is Nothing Then
            node.Nodes.Clear()
            Dim dirs = DirectCast(node.Tag, CShItem).GetDirectories(True)
            dirs.Sort()
            For Each d As CShItem In dirs
                node.Nodes.Add(MakeNode(d))
            Next
        End If
    End Sub

    Private Sub OnAfterSelect(sender As Object, e As TreeViewEventArgs)
        Dim item = TryCast(e.Node.Tag, CShItem)
        If item IsNot Nothing Then RaiseEvent ExpTreeNodeSelected(item.Path, item)
    End Sub
End Class

''' <summary>Icons of the list view: one for folders, one for files.</summary>
Public Class SystemImageListManager
    Private Shared _small As ImageList
    Private Shared _large As ImageList

    Private Shared Function MakeList(size As Integer) As ImageList
        Dim list As New ImageList() With {.ImageSize = New Size(size, size), .ColorDepth = ColorDepth.Depth32Bit}
        list.Images.Add(DrawIcon(size, True))
        list.Images.Add(DrawIcon(size, False))
        Return list
    End Function

    Private Shared Function DrawIcon(size As Integer, folder As Boolean) As Bitmap
        Dim bmp As New Bitmap(size, size)
        Using g = Graphics.FromImage(bmp)
            Dim r As New Rectangle(1, size \ 5, size - 3, size - size \ 5 - 2)
            If folder Then
                g.FillRectangle(Brushes.Goldenrod, r)
            Else
                r = New Rectangle(size \ 5, 1, size - 2 * (size \ 5), size - 3)
                g.FillRectangle(Brushes.White, r)
            End If
            g.DrawRectangle(Pens.DimGray, r)
        End Using
        Return bmp
    End Function

    ''' <summary>Gives a list view the small or large icon list.</summary>
    Public Shared Sub SetListViewImageList(listView As ListView, forLargeIcons As Boolean, forceLoadOfList As Boolean)
        If forLargeIcons Then
            If _large Is Nothing Then _large = MakeList(32)
            listView.LargeImageList = _large
        Else
            If _small Is Nothing Then _small = MakeList(16)
            listView.SmallImageList = _small
        End If
    End Sub

    ''' <summary>The icon index of an item: 0 for a folder or disk, 1 for a file.</summary>
    Public Shared Function GetIconIndex(item As CShItem, Optional getOpenIcon As Boolean = False) As Integer
        If item Is Nothing Then Return 1
        Return If(item.IsFolder, 0, 1)
    End Function
End Class
