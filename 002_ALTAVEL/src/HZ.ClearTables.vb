' Resets stored data for slot k: each routine zeroes rows 1 through the slot's stored count, then
' sets that count to zero.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class HZ
    Inherits System.Windows.Forms.Form
#Region "数据存储单元清零"
    Private Sub ClearJZL(ByVal k As Integer)
        '简支梁数据储存清零
        Dim i As Integer, j As Integer
        On Error Resume Next
        If JZZLS Is Nothing Then Return
        ' Row 0 is never cleared; a count of zero skips the loop.
        For i = 1 To JZZLS(k)
            For j = 0 To 3
                JZZLXXD(i, j, k) = 0.0#
            Next j
            JZZLXXI(i, k) = 0
        Next i
        ' The count is reset only after the loop, which reads it as its bound.
        JZZLS(k) = 0
    End Sub

    Private Sub ClearJBHZ(ByVal k As Integer)
        '基本活载数据储存清零
        Dim i As Integer, j As Integer
        On Error Resume Next
        If JBHZZS Is Nothing Then Return
        For i = 1 To JBHZZS(k)
            For j = 0 To 4
                JBHZXXD(i, j, k) = 0.0#
            Next j
        Next i
        JBHZZS(k) = 0
    End Sub
#End Region
End Class
