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

    ''' <summary>
    ''' A solid model: solids 0..last, each with eight corners among the nodes 1..nodes, and every
    ''' corner at a finite point (x, y, z).
    ''' </summary>
    Protected Shared Sub AssertSolidsOnNodes(last As Integer, n8(,) As Integer, nodes As Integer, x As Object, y As Object, z As Object)
        Assert.True(last > 0)
        For i = 0 To last
            For j = 0 To 7
                Assert.InRange(n8(i, j), 1, nodes)
                Dim s As Double = x(n8(i, j)) + y(n8(i, j)) + z(n8(i, j))
                Assert.False(Double.IsNaN(s) Or Double.IsInfinity(s), "solid " & i & " corner " & j & " is not a point")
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
