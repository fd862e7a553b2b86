' Stand-in for ExpTreeLib.CShItem (a shell item: a folder, file or disk) written over System.IO.
' "My Computer" is the root; its children are the file-system roots and the home folder.

''' <summary>One item of the folder tree: My Computer, a disk, a folder or a file.</summary>
Public Class CShItem
    Implements IComparable

    Public Const strMyComputer As String = "My Computer"

    Private ReadOnly _path As String
    Private ReadOnly _isMyComputer As Boolean
    Private ReadOnly _isDisk As Boolean

    ''' <summary>The My Computer root.</summary>
    Public Sub New()
        _isMyComputer = True
        _path = ""
    End Sub

    Public Sub New(path As String)
        _path = NormalPath(path)
    End Sub

    Private Sub New(path As String, isDisk As Boolean)
        _path = path
        _isDisk = isDisk
    End Sub

    ''' <summary>Turns a path written with backslashes into one of this file system.</summary>
    Friend Shared Function NormalPath(path As String) As String
        If path Is Nothing Then Return ""
        If IO.Path.DirectorySeparatorChar = "/"c Then
            If path.Length >= 2 AndAlso path(1) = ":"c Then path = path.Substring(2)
            path = path.Replace("\"c, "/"c)
        End If
        If path.Length > 1 Then path = path.TrimEnd(IO.Path.DirectorySeparatorChar)
        Return path
    End Function

    Public ReadOnly Property Path As String
        Get
            Return _path
        End Get
    End Property

    Public ReadOnly Property DisplayName As String
        Get
            If _isMyComputer Then Return strMyComputer
            If _isDisk Then Return _path
            Dim name = IO.Path.GetFileName(_path)
            Return If(name = "", _path, name)
        End Get
    End Property

    Public ReadOnly Property IsDisk As Boolean
        Get
            Return _isDisk
        End Get
    End Property

    Public ReadOnly Property IsFileSystem As Boolean
        Get
            Return Not _isMyComputer
        End Get
    End Property

    Public ReadOnly Property IsFolder As Boolean
        Get
            Return _isMyComputer OrElse Directory.Exists(_path)
        End Get
    End Property

    Public ReadOnly Property Length As Long
        Get
            If IsFolder Then Return 0
            Return New FileInfo(_path).Length
        End Get
    End Property

    Public ReadOnly Property LastWriteTime As DateTime
        Get
            If _isMyComputer OrElse _isDisk Then Return Nothing
            Return File.GetLastWriteTime(_path)
        End Get
    End Property

    ''' <summary>"Folder", or the extension's file type such as "BLT File".</summary>
    Public ReadOnly Property TypeName As String
        Get
            If _isMyComputer Then Return "System Folder"
            If _isDisk Then Return "Disk"
            If IsFolder Then Return "File Folder"
            Dim ext = IO.Path.GetExtension(_path).TrimStart("."c).ToUpperInvariant()
            Return If(ext = "", "File", ext & " File")
        End Get
    End Property

    ''' <summary>The subfolders (and, when asked, nothing else: files come from GetFiles).</summary>
    Public Function GetDirectories(Optional doRefresh As Boolean = True) As ArrayList
        Dim result As New ArrayList()
        If _isMyComputer Then
            For Each d In DriveRoots()
                result.Add(New CShItem(d, True))
            Next
            Return result
        End If
        Try
            For Each d In Directory.GetDirectories(_path)
                If (New DirectoryInfo(d).Attributes And FileAttributes.Hidden) = 0 Then result.Add(New CShItem(d))
            Next
        Catch ex As UnauthorizedAccessException
        Catch ex As IOException
        End Try
        Return result
    End Function

    Public Function GetFiles() As ArrayList
        Return GetFiles(_path, "*.*")
    End Function

    ''' <summary>The files of a folder that fit a pattern such as "*.BLT".</summary>
    Public Function GetFiles(folder As String, pattern As String) As ArrayList
        Dim result As New ArrayList()
        If _isMyComputer AndAlso String.IsNullOrEmpty(folder) Then Return result
        Try
            For Each f In Directory.GetFiles(NormalPath(folder), If(String.IsNullOrEmpty(pattern), "*", pattern))
                result.Add(New CShItem(f))
            Next
        Catch ex As UnauthorizedAccessException
        Catch ex As IOException
        End Try
        Return result
    End Function

    Private Shared Function DriveRoots() As List(Of String)
        Dim roots As New List(Of String)
        For Each d In DriveInfo.GetDrives()
            If d.DriveType = DriveType.Fixed OrElse d.DriveType = DriveType.Removable Then roots.Add(d.RootDirectory.FullName)
            If roots.Count > 0 AndAlso IO.Path.DirectorySeparatorChar = "/"c Then Exit For
        Next
        If roots.Count = 0 Then roots.Add(IO.Path.GetPathRoot(Environment.CurrentDirectory))
        Dim home = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        If home <> "" AndAlso Not roots.Contains(home) Then roots.Add(home)
        Return roots
    End Function

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim other = TryCast(obj, CShItem)
        If other Is Nothing Then Return 1
        If IsFolder <> other.IsFolder Then Return If(IsFolder, -1, 1)
        Return String.Compare(DisplayName, other.DisplayName, StringComparison.CurrentCultureIgnoreCase)
    End Function

    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class
