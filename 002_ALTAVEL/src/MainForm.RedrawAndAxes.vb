' Repaints the form's picture boxes, rebuilds the first section view when the current pipe
' segment's row differs from the cached one, finds the extents of a set of outline segments, and
' draws a two-arrow axis marker. HxlclxxIni runs drawHDM and then copies XIANSHU rows of JiemianTX
' into JiemianTX1. SectSize turns that copy into extents, which AdjustSIZE applies to section1
' before lgxHDM and SectionIni2 run. The steps share state through mainprog fields such as row2,
' col1, col2, Mi and Nmax.
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '维护
    Sub ReDraw()
        Picture1.Invalidate()
        section1.Invalidate()
        section2.Invalidate()
        PicturePM.Invalidate()
    End Sub
    Public Sub HxlclxxIni()
        '管段修改，更新数据

        On Error Resume Next

        Dim kjj As Integer
        kjj = mainprog.CurrentKJJM
        ' Err.Number also forces the rebuild when an earlier statement raised an error that Resume
        ' Next swallowed.
        If mainprog.row2 <> mainprog.KJLGXXI(kjj, 1) Or Err.Number <> 0 Then
            mainprog.row2 = mainprog.KJLGXXI(kjj, 1)
            mainprog.col1 = mainprog.KJLGXXI(kjj, 0)
            mainprog.Nmax = mainprog.KJLGXXD(kjj, 7)
            mainprog.Mi = 1
            drawHDM(mainprog.Nmax, mainprog.row2, mainprog.col1, mainprog.Mi)
            mainprog.XIANSHU1 = mainprog.XIANSHU
            ' ReDim drops the old contents; only rows 1 to XIANSHU1 and columns 1 to 4 are
            ' refilled, so index 0 stays unused.
            ReDim mainprog.JiemianTX1(mainprog.XIANSHU1, 4)
            For i As Integer = 1 To mainprog.XIANSHU1
                For N As Integer = 1 To 4
                    mainprog.JiemianTX1(i, N) = mainprog.JiemianTX(i, N)
                Next
            Next
            Call SectSize(mainprog.XIANSHU1, mainprog.JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
            AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))

            section1.Invalidate()
            ' For example, col1 = 3 gives col2 = 1, while col1 = 1 gives col2 = 0.
            If mainprog.col1 > 1 Then
                mainprog.col2 = 1
            Else
                mainprog.col2 = 0
            End If

            Call lgxHDM(mainprog.row2, mainprog.col1, mainprog.col2, 1000, mainprog.Mi)

            SectionIni2()

        End If
        Picture1.Invalidate()
    End Sub
    '==================================================================Sub
    Private Sub SectSize(ByVal KJTX As Integer, ByRef JTX(,) As Single, ByRef Xmin As Single, ByRef Ymin As Single, ByRef Xmax As Single, ByRef Ymax As Single)
        '求轮廓尖点极值
        '输入：kjtx,jtx
        '输出：Xmin,Ymin,Xmax,Ymax 

        Xmin = 10000
        ' Extents start from ±10000 sentinels, so they are correct only for coordinates inside
        ' that range; with KJTX of 0 or less the sentinels come back unchanged.
        Ymin = 10000
        Xmax = -10000
        Ymax = -10000
        Dim I As Integer
        ' Each row holds a segment's two endpoints, so columns 1 and 3 feed the X extremes and
        ' columns 2 and 4 feed the Y extremes.
        For I = 1 To KJTX
            If Xmin > JTX(I, 1) Then Xmin = JTX(I, 1)
            If Ymin > JTX(I, 2) Then Ymin = JTX(I, 2)
            If Xmin > JTX(I, 3) Then Xmin = JTX(I, 3)
            If Ymin > JTX(I, 4) Then Ymin = JTX(I, 4)

            If Xmax < JTX(I, 1) Then Xmax = JTX(I, 1)
            If Ymax < JTX(I, 2) Then Ymax = JTX(I, 2)
            If Xmax < JTX(I, 3) Then Xmax = JTX(I, 3)
            If Ymax < JTX(I, 4) Then Ymax = JTX(I, 4)
        Next
    End Sub
    Public Sub drawZBZ(ByVal ip As Integer, ByVal p As System.Windows.Forms.PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x0 As Single, ByVal y0 As Single _
         , ByVal SizeJ As Single, ByVal Jiaodu As Single, ByVal XYZ1 As String, ByVal XYZ2 As String, ByVal MyColor As System.Drawing.Color)
        ' Draws nothing unless XYZ_True is set.
        If Not XYZ_True Then Exit Sub
        Dim D, r, x1, y1, x2, y2 As Single
        ' D is 15 degrees in radians, the spread of each arrowhead barb from the shaft.
        D = 15 / 180 * Math.PI
        Dim xyz As String
        xyz = XYZ1
        r = 0.1 * SizeJ
        Call pFillcircle(ip, p, e, x0, y0, r, r, MyColor)
        r = 0.25 * SizeJ

        ' The first pass draws the arrow at Jiaodu labelled XYZ1; the next pass turns 90 degrees
        ' and uses XYZ2, after which the label check ends the loop.
        While True
            x1 = x0 + SizeJ * Math.Cos(Jiaodu)
            y1 = y0 + SizeJ * Math.Sin(Jiaodu)
            Call pLine(ip, p, e, x0, y0, x1, y1, MyColor)
            ' The label offset grows with the angle; for example, Jiaodu = π/2 places it 0.25r
            ' right and 0.5r down from the tip.
            x2 = x1 + 0.5 * r * Jiaodu / CSng(Math.PI)
            y2 = y1 + 1 * r * Jiaodu / CSng(Math.PI)
            Call pString(ip, p, e, xyz, x2, y2, MyColor)
            x2 = x1 - 1 * r * Math.Cos(Jiaodu + D)
            y2 = y1 - 1 * r * Math.Sin(Jiaodu + D)
            Call pLine(ip, p, e, x2, y2, x1, y1, MyColor)
            x2 = x1 - 1 * r * Math.Cos(Jiaodu - D)
            y2 = y1 - 1 * r * Math.Sin(Jiaodu - D)
            Call pLine(ip, p, e, x2, y2, x1, y1, MyColor)
            If xyz <> XYZ1 Then Exit While
            Jiaodu = Jiaodu + CSng(Math.PI * 0.5)
            xyz = XYZ2
        End While
    End Sub


End Class
