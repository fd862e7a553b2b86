<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The modules keep their model in shared fields, so the tests run one at a time. Each test gets
''' its own pictures folder and puts its input file where the code looks for it.
''' </summary>
Public MustInherit Class Fixture
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PRIDELIO.Tests." & Guid.NewGuid().ToString("N"))
    Private ReadOnly Written As New List(Of String)

    Protected Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "Data"))
    End Sub

    ''' <summary>Copies Data/name to the path the code builds with backslashes.</summary>
    Protected Sub PutFile(name As String, codePath As String)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name), codePath, True)
        Written.Add(codePath)
    End Sub

    ''' <summary>A solid model: solids 0..last, each with eight corners among the nodes 1..nodes.</summary>
    Protected Shared Sub AssertSolidsOnNodes(last As Integer, n8(,) As Integer, nodes As Integer)
        Assert.True(last > 0)
        For i = 0 To last
            For j = 0 To 7
                Assert.InRange(n8(i, j), 1, nodes)
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Written
            If File.Exists(f) Then File.Delete(f)
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class
