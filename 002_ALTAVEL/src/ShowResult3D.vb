' Declares a Windows Forms window's fields, grouped in three parts. The first group holds
' designer-managed controls: tool strip buttons, an OpenGL drawing control, a grid with its text
' columns, text boxes, labels, check boxes, a combo box and a save dialog. These are all
' WithEvents, so Handles clauses can bind to their events. The second group holds private display
' state. The last part is a Dispose override that releases the designer's component container
' before the form itself.
Imports PRIDELIO
Imports Bridge3DShow
Imports RMB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ShowResult3D
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripButtonGC As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' The only drawing surface declared here, a control from the openglFramework library rather
    ''' than a standard Windows Forms control.
    ''' </summary>
    Friend WithEvents OpenGLDuanMian As openglFramework.OpenGLControlProfessional
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonJDC As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDYC As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCDpt As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPageStress As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ButtonCX As System.Windows.Forms.Button
    Friend WithEvents TextBoxCX As System.Windows.Forms.TextBox
    Friend WithEvents LabelCXFW As System.Windows.Forms.Label
    ''' <summary>
    ''' The data grid on this form; the text-box columns declared further down are kept as fields so
    ''' each one can be reached by name.
    ''' </summary>
    Friend WithEvents DataGridViewCX As System.Windows.Forms.DataGridView
    Friend WithEvents SelectCellStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SelectCellsStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonXZ As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSF As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCX As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPY As System.Windows.Forms.ToolStripButton
    Friend WithEvents CD3DGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CD3Dbutton As System.Windows.Forms.Button
    Friend WithEvents CD3D_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents screencaptureButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button_Word As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A save dialog stored as a field, so the same instance and its settings are reused each time
    ''' it is shown.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraComboEditor1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents zfl As System.Windows.Forms.CheckBox
    Friend WithEvents jfqy As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Each column is its own typed field. Renaming or removing one means changing every place that
    ''' refers to it by this name.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnLX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnZH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnZJ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnQM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnHXJ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnSPJ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents x As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CDShow As System.Windows.Forms.CheckBox

    '内部数据
    Dim ProfileInfor As Dictionary(Of Integer, openglFramework.Rectangular)
    ''' <summary>
    ''' Created by its initializer, so it exists before any constructor code runs. ProfileInfor
    ''' above has no New, so it stays Nothing until something assigns it.
    ''' </summary>
    Dim BeamDefine As New CellSet(0.001, 0.001, Color.Red, Color.Green, Color.Green, Color.Green, 1, True, False)
    ''' <summary>
    ''' This field and the next have no initializer, so they hold the default of
    ''' openglFramework.StressVector until they are assigned.
    ''' </summary>
    Dim _stressMin As openglFramework.StressVector
    Dim _stressMax As openglFramework.StressVector
    Dim yuntuset As YunTuDisplaySet
    ''' <summary>
    ''' Boolean fields default to False in VB, so this flag and the three numbering flags below all
    ''' start switched off.
    ''' </summary>
    Dim IsGetaimface As Boolean
    Dim isshowcellIndex As Boolean             '显示单元编号
    Dim isshownodeindex As Boolean             '显示节点或索引点编号
    Dim isshowRefer_nodeindex As Boolean       '显示参考节点编号 
    ''' <summary>
    ''' An Integer with no initializer, so it starts at 0.
    ''' </summary>
    Dim Eletype As Integer
    ''' <summary>
    ''' These five fields use types nested in ShowResult3D. Without initializers, each starts at the
    ''' zero value of its type.
    ''' </summary>
    Dim eleshowtype As ShowResult3D.ElewshowType
    Dim shelleleshowtype As ShowResult3D.ShellshowType
    Dim jfdjshellshowtype As ShowResult3D.JFDJShellType
    Dim beamshowtype As ShowResult3D.BmshowType
    Dim trussshowtype As ShowResult3D.TrushowType
    ''' <summary>
    ''' This is the only field given a non-default starting value. DataGridView row indices start at
    ''' 0, so -1 cannot collide with a real row, including the first one.
    ''' </summary>
    Dim CDrow As Integer = -1
    ''' <summary>
    ''' Starts at 0. The color below starts as Color.Empty, the default of the Color structure.
    ''' </summary>
    Dim CD3D_Radius As Single
    Dim CD3D_Color As System.Drawing.Color
    ''' <summary>
    ''' Starts at 0; isscal below starts False.
    ''' </summary>
    Dim Blength As Single
    Dim isscal As Boolean
    Dim isshowbeam As Boolean  '是否显示梁
    Dim JEGDIS As ShowResult3D.JIEGUODINFOR

    ''' <summary>
    ''' Menu items declared apart from the other controls, but still WithEvents, so their Click
    ''' events can be handled the same way.
    ''' </summary>
    Friend WithEvents CmsCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsPaste As System.Windows.Forms.ToolStripMenuItem

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components container
        ' throws.
        Try
            ' When disposing is False, the call comes from the finalizer, where other managed
            ' objects must not be touched. components is Nothing when no designer component was
            ' placed in the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposal releases the window handle and the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
