' Writes the node block of an OpenSees input file to an open file number, using module-level
' collections for element moduli, gravity loads, element loads and node activity. Those
' collections start as Nothing, so initial must run before anything adds to them. Input_OPSE_Node
' writes a node line with coordinates for each node, then fix commands for restrained nodes, then
' equalDOF ties when LISANFA is set.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic
Imports System.Math
Imports System

Partial Module Input_OpenSees
    Dim dict_truss_E As Dictionary(Of Integer, Double)
    Dim dict_beam_E As Dictionary(Of Integer, Double)
    Dim dict_truss_gravity As Dictionary(Of Integer, Double)
    Dim dict_beam_gravity As Dictionary(Of Integer, Double)
    Dim dict_shell_gravity As Dictionary(Of Integer, Double)
    Dim SolidGravity As ArrayList
    Dim ShellGravity As ArrayList
    Dim eleload As ArrayList
    Dim NDISCE As Integer
    Dim node_Deactive As ArrayList
    Dim node_active As ArrayList
    Dim beamNumStart As Integer = 0
    Dim beamNumEnd As Integer = 0
    Dim trussNumStart As Integer = 0
    Dim trussNumEnd As Integer = 0
    Dim solidNumStart As Integer = 0
    Dim solidNumEnd As Integer = 0
    Dim shellNumStart As Integer = 0
    Dim shellNumEnd As Integer = 0
    Dim scaleValue As Single = 0.000001
    Dim effectMode As Integer = 0

    ''' <summary>
    ''' Builds new empty collections; a second call drops whatever the earlier ones held.
    ''' </summary>
    Sub initial()
        dict_truss_E = New Dictionary(Of Integer, Double)
        dict_beam_E = New Dictionary(Of Integer, Double)
        dict_truss_gravity = New Dictionary(Of Integer, Double)
        dict_beam_gravity = New Dictionary(Of Integer, Double)
        dict_shell_gravity = New Dictionary(Of Integer, Double)
        SolidGravity = New ArrayList
        ShellGravity = New ArrayList
        eleload = New ArrayList
        node_Deactive = New ArrayList
        node_active = New ArrayList
    End Sub
    ''' <summary>
    ''' The NDISCE parameter hides the module field of the same name. XYZ_Ele is late-bound Object,
    ''' so Node, X, Free and Restrict are resolved at run time.
    ''' </summary>
    Sub Input_OPSE_Node(ByVal f As Integer, ByVal NDISCE As Integer, ByVal XYZ_Ele As Object)
        Dim NR1 As Integer
        Dim I28 As String
        Dim num As Integer
        num = XYZ_Ele.Node()
        For NR1 = 1 To num
            PrintLine(f, "node " & FORMATL(NR1, 6) & FORMATR(XYZ_Ele.X(NR1), 10, 3) & FORMATR(XYZ_Ele.Y(NR1), 10, 3) & FORMATR(XYZ_Ele.Z(NR1), 10, 3))
            If XYZ_Ele.Free(NR1) Then
                I28 = "    0    0    0    0    0    0"
            Else
                I28 = "    0    0    0    1    1    1"
            End If
            If XYZ_Ele.Restrict(NR1) > 0 Then
                I28 = "   -2   -2   -2   -2   -2   -2"
            End If
            ' Only a negative Restrict value writes a fix line, and only when ndf is 3 or 6; any
            ' other ndf writes none.
            If XYZ_Ele.Restrict(NR1) < 0 Then
                I28 = "    1    1    1    1    1    1"
                If OutOpenSees_new.ndf = 3 Then
                    PrintLine(f, "fix " & CStr(NR1) & " 1 1 1 ")
                ElseIf OutOpenSees_new.ndf = 6 Then
                    PrintLine(f, "fix " & CStr(NR1) & " 1 1 1 1 1 1")
                End If
            End If
        Next
        ' Each NODEF.g row pairs a node in column 0 with one in column 1 and ties their DOFs 1, 2
        ' and 3.
        If LISANFA And NDISCE > 0 Then
            For NR1 = 1 To NODEF.NodeFunctionNo
                PrintLine(f, "equalDOF " & CStr(NODEF.g(NR1, 0)) & " " & CStr(NODEF.g(NR1, 1)) & " 1 2 3")
            Next
        End If
        PrintLine(f, " ")
    End Sub

End Module
