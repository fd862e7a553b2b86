' Main window of the program, holding its disposal override and the form-level fields that the
' other parts of this partial class share, including four-slot view extent arrays and a process
' handle.
Option Explicit On
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is true, as on an explicit Dispose call, and
        ' only if the container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的

    Dim Picture_No As Integer    '图片序号
    Dim key_code As Integer    '拖动窗体控件用的键盘码

    Dim is_mouse_move As Boolean
    Dim XYZ_True As Boolean

    ''' <summary>
    ''' View extents, one slot per drawing: 0 Picture1, 1 section1, 2 section2, 3 PicturePM.
    ''' </summary>
    Public XminA(3) As Single
    ''' <summary>
    ''' Upper bound 3 gives each array four elements, indices 0 to 3.
    ''' </summary>
    Public YminA(3) As Single
    Public XmaxA(3) As Single
    Public YmaxA(3) As Single
    Public XM0(3) As Single
    Public YM0(3) As Single

    Dim preEx As Integer
    Dim preEy As Integer

    Dim curEx As Integer
    Dim curEy As Integer

    Dim ToolStripStatusLabeID As Integer

    Public is_Change_Data As Boolean

    Private pdrocess As System.Diagnostics.Process

End Class
