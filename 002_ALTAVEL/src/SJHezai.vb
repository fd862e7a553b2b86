' Declares part of a Windows form class: its constructor, a Dispose override that releases the
' designer component container before the base form, and the labels, grid columns, private state
' fields and context-menu items that the rest of the class works with.
Imports GeometryPWB
Imports PRIDELIO
Imports System.Math
Imports System.Web
Imports System.Web.Services
Imports System.ServiceModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SJHezai
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not during finalization, and only
        ' when it was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    'Windows 窗体设计器所必需的
    '组件构造器在窗体中被声明。
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Column29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 工况 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ZCHZS As Integer
    Private ZCHI2(,) As Integer
    ''' <summary>
    ''' The upper bound of 5 gives six elements, indexes 0 through 5.
    ''' </summary>
    Private JPQB(5) As Integer
    Private is_Change_Data As Boolean

#Region "右键菜单"

    ''' <summary>
    ''' Created at declaration, so both items exist before the constructor body runs.
    ''' </summary>
    Private WithEvents CmsCopy As New ToolStripMenuItem
    Private WithEvents CmsPaste As New ToolStripMenuItem

#End Region

End Class
