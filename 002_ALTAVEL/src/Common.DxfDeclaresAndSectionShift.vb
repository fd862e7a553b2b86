' Declares shared module values, binds the drawing entry points of the native ExportDXF library,
' and provides CHANGE_BKD_ZZD, which shifts each point group's second-row values in the shared SSC
' table so the group's highest value becomes zero. The native routines take coordinates as
' doubles, and layer names and text as strings passed by reference. CHANGE_BKD_ZZD walks SSC group
' by group using the JVS counts. Depending on the third-row value of each group's last point, it
' calls lgxHDM and SET3D.CHANGEDXF2B either before the shift or after it.
Partial Module Common
    Public stuff1 As String
    Public stuff2 As String
    Public stuff3 As String
    Public jskjzc As Boolean
    Public ZDDY As Single

    ''' <summary>
    ''' Each string parameter here is marshalled as a null-terminated ANSI pointer, so characters
    ''' outside the system code page may not survive the call.
    ''' </summary>
    Public Declare Sub BeginDXFOut Lib "ExportDXF.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef DXFFilename As String)

    Public Declare Sub EndDXFOut Lib "ExportDXF.dll" ()

    Public Declare Sub BeginDXFDraw Lib "ExportDXF.dll" ()

    Public Declare Sub EndDXFDraw Lib "ExportDXF.dll" ()

    Public Declare Sub AddLayer Lib "ExportDXF.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef name As String, ByVal color As Integer, ByVal HiddenLineType As Integer)

    Public Declare Sub AddLine Lib "ExportDXF.dll" (ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef LAYER As String)

    Public Declare Sub AddArc Lib "ExportDXF.dll" (ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef LAYER As String)

    Public Declare Sub AddCircle Lib "ExportDXF.dll" (ByVal x0 As Double, ByVal y0 As Double, ByVal R As Double, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef LAYER As String)

    Public Declare Sub AddText Lib "ExportDXF.dll" (ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal height As Double, ByVal angle As Double, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef str As String, ByVal HMode As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef LAYER As String)

    Public Declare Sub AddPline2D Lib "ExportDXF.dll" (ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal bulge As Double, ByVal width As Double, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef LAYER As String)

    Public Declare Sub AddPline Lib "ExportDXF.dll" (ByVal x0 As Double, ByVal YO As Double, ByVal bulge As Double, ByVal width As Double, ByVal n As Integer, ByVal closed As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef LAYER As String)

    Public Declare Sub Add3DFace Lib "ExportDXF.dll" (ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, _
                         ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, _
                         ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, _
                         ByVal x3 As Double, ByVal y3 As Double, ByVal Z3 As Double, _
                         <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByRef LAYER As String)

    Public Sub CHANGE_BKD_ZZD()
        ' A failing statement stops the loop and the error is passed on to the caller.
        On Error GoTo 0

        Dim ZGAO As Single
        Dim i, j, n As Integer
        Dim ipout As Integer
        ' ipout is the offset of the current group's first point in SSC; group i occupies columns
        ' ipout+1 through ipout+JVS(i).
        ipout = 0
        For i = 1 To JS0
            ' Only the third row of the group's last point decides the branch, and values down to
            ' -0.005 still count as non-negative.
            If SSC(3, ipout + JVS(i)) > -0.005 Then
                ' In this branch both calls run before the shift below, so they see the unshifted
                ' second-row values.
                lgxHDM(i, 1, 0, 0, 1)
                SET3D.CHANGEDXF2B(1, i, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
                ' The very low start lets any real value replace it. For a group whose second-row
                ' values are 3, 5 and 4, the maximum is 5, and the values become -2, 0 and -1.
                ZGAO = -100000000
                For j = ipout + 1 To ipout + JVS(i)
                    If ZGAO < SSC(2, j) Then
                        ZGAO = SSC(2, j)
                    End If
                Next j
                For j = ipout + 1 To ipout + JVS(i)
                    SSC(2, j) = SSC(2, j) - ZGAO
                Next j
            Else
                ' Here the shift runs first, so any calls made below work with the rebased values.
                ZGAO = -100000000
                For j = ipout + 1 To ipout + JVS(i)
                    If ZGAO < SSC(2, j) Then
                        ZGAO = SSC(2, j)
                    End If
                Next j
                For j = ipout + 1 To ipout + JVS(i)
                    SSC(2, j) = SSC(2, j) - ZGAO
                Next j
                ' The second call form needs two conditions: the last point's third row lies
                ' within 0.005 of -11, and the first point's first row lies within 0.005 of zero.
                If Math.Abs(SSC(3, ipout + JVS(i)) + 11) < 0.005 And Math.Abs(SSC(1, ipout + 1)) < 0.005 Then
                    ' CInt rounds to the nearest integer, so 2.6 gives 3. ZGAO is then reused for
                    ' the second point's third row, so the maximum found above is no longer held.
                    n = CInt(SSC(3, ipout + 1))
                    ZGAO = SSC(3, ipout + 2)
                    lgxHDM(i, n, 0, ZGAO, 1)
                    SET3D.CHANGEDXF2B(n, i, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
                End If
            End If
            ' Advancing by the group's count keeps ipout pointing at the next group's first column
            ' on the next pass.
            ipout = ipout + JVS(i)
        Next i
    End Sub

End Module
