''' <summary>
''' Adds one two-point entry to the shared arrays SSC, JVS, JS0 and JBV0. On load, Text1 shows dczX
''' to three decimals and Text2 shows 0.2. On click, both fields are parsed before any array grows,
''' so bad input leaves the arrays as they were. The double negation then stores the points (Text2,
''' 0, 0) and (Text2, Text1, 0) in two new SSC columns, records a count of 2 in JVS, and advances
''' JS0 by one and JBV0 by two.
''' </summary>
Public Class XLJM
    Dim JEK As Integer

    Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim H1, B1 As Single
        On Error GoTo errorhandler
        H1 = -Text1.Text
        B1 = -Text2.Text

        ReDim Preserve SSC(3, JBV0 + 2)
        ReDim Preserve JVS(JS0 + 1)
        SSC(1, JBV0 + 1) = -B1
        SSC(1, JBV0 + 2) = -B1
        SSC(2, JBV0 + 1) = 0
        SSC(2, JBV0 + 2) = -H1
        SSC(3, JBV0 + 1) = 0
        SSC(3, JBV0 + 2) = 0

        JVS(JS0 + 1) = 2
        JS0 = JS0 + 1
        JBV0 = JBV0 + JVS(JS0)

        Me.Close()
        Exit Sub
errorhandler:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    Private Sub XLJM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text1.Text = Format(dczX, "0.000")
        Me.Text2.Text = 0.2
    End Sub

End Class
