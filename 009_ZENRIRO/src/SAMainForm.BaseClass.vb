Imports System.Drawing.Drawing2D

Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form
End Class
