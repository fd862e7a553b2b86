' Declares the controls of a Windows Forms dialog with option buttons, text boxes, check boxes and
' command buttons, all WithEvents so handlers can bind to them. The constructor builds the layout
' through InitializeComponent, and Dispose frees the component container before handing off to the
' base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Kongzhi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the non-control components of the form; it is released only in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents OptSolidEle As System.Windows.Forms.RadioButton
    Public WithEvents OptBeamEle As System.Windows.Forms.RadioButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents FrmLS As System.Windows.Forms.GroupBox
    Public WithEvents txtNumMod As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents FrmSolCont As System.Windows.Forms.GroupBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents CmdCompute As System.Windows.Forms.Button
    Public WithEvents CmdHelp As System.Windows.Forms.Button
    Public WithEvents CmdOk As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Kongzhi_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents CheckJDLX As System.Windows.Forms.CheckBox
    Friend WithEvents LSH As System.Windows.Forms.GroupBox
    Friend WithEvents RadioB_JFDJ As System.Windows.Forms.RadioButton
    Friend WithEvents RadioB_OS As System.Windows.Forms.RadioButton
    Friend WithEvents RadioB_Sipesc As System.Windows.Forms.RadioButton
    Friend WithEvents RadioB_JFDJ64 As System.Windows.Forms.RadioButton
    Friend WithEvents OptModal As System.Windows.Forms.RadioButton
    Friend WithEvents OptStatic As System.Windows.Forms.RadioButton
    Friend WithEvents CheckJDYS As System.Windows.Forms.CheckBox

    Dim TH, TI, TJ, sectim As Integer

    ''' <summary>
    ''' Win32 call (ANSI variant) that loads a cursor from a file and returns its handle, or
    ''' IntPtr.Zero on failure.
    ''' </summary>
    Declare Function LoadCursorFromFile Lib "user32" Alias "LoadCursorFromFileA" (ByVal lpFileName As String) As IntPtr

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' False disposing means a finalizer call, so managed objects are left alone; the container
        ' can also be Nothing when nothing was added to it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case so the base form releases its window and child controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
