''' <summary>
''' 进度窗口（mainprog.prog 的类型）。
''' </summary>
Public Class progress
    Inherits System.Windows.Forms.Form
End Class
