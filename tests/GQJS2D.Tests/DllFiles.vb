Imports System.Reflection
' The routines under test share module state, so the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
' VB file numbers belong to the assembly that opens them. MyDll2D's public calls open the files
' in GQJS2D before they hand the numbers to the routines under test; these do the same for the
' tests, through the runtime's own open and close for a given assembly.
Friend Module DllFiles
    Private ReadOnly Dll As Assembly = GetType(MyDll2D).Assembly

    Friend Function Open(ByVal number As Integer, ByVal path As String, ByVal mode As OpenMode) As Integer
        GetType(FileSystem).GetMethod("vbIOOpenFile", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(
            Nothing, New Object() {Dll, number, path, mode, OpenAccess.Default, OpenShare.Default, -1})
        Return number
    End Function

    Friend Sub CloseAll()
        GetType(FileSystem).GetMethod("CloseAllFiles", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(Assembly)}, Nothing).Invoke(Nothing, New Object() {Dll})
    End Sub
End Module
