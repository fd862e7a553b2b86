Option Strict Off
Option Explicit On
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic

Partial Module READWRITE
    Dim CHRACTER As String
    Dim SCAAB(2000, 3) As Single ' Shell 座標, 標 並 連
End Module
