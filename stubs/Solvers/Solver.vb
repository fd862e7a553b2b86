' Stand-in for the outside solver programs that 002_ALTAVEL starts and waits for: JFDJ32.exe and
' JFDJ64.exe (the JFDJ finite-element solver: input .jfd, output .out, scratch folder), BLTD.exe
' (the GQJS engine: input, temporary, screen output, intermediate result) and OpenSees.exe (a
' .tcl model). They are not rebuilt: the stand-in takes the arguments and the input file it is
' handed, reports what it got, computes nothing and exits (0 when the input file is there, 2 when
' not), so the program's own paths after the run go on. The program this build is run as is
' told by its assembly name.
Imports System.IO

Module Solver
    Function Main(args As String()) As Integer
        Dim name = Reflection.Assembly.GetEntryAssembly().GetName().Name
        Dim roles As String()
        Select Case name.ToUpperInvariant()
            Case "BLTD" : roles = {"input", "temporary", "screen output", "intermediate result"}
            Case "OPENSEES" : roles = {"model (.tcl)"}
            Case Else : roles = {"input", "output", "scratch folder"}
        End Select
        Console.WriteLine(name & " stand-in: no solver is installed here; nothing is computed.")
        For i = 0 To roles.Length - 1
            Console.WriteLine("  " & roles(i) & ": " & If(i < args.Length, args(i), "(not given)"))
        Next
        If args.Length = 0 Then Return 2
        Dim input = args(0)
        If Path.DirectorySeparatorChar = "/"c Then
            ' A path written for Windows: drop a drive letter and turn the backslashes.
            If input.Length > 1 AndAlso input(1) = ":"c Then input = input.Substring(2)
            input = input.Replace("\"c, "/"c)
        End If
        If Not File.Exists(input) Then
            Console.WriteLine("  input file not found")
            Return 2
        End If
        Console.WriteLine("  input read: " & File.ReadAllLines(input).Length & " lines")
        Return 0
    End Function
End Module
