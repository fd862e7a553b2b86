' Declares the fields of a Windows Forms main form: the controls it shows, a Boolean flag, several
' Int32 counters, a two-dimensional Double array and two String arrays. Each control field is
' Friend WithEvents, so a handler with a Handles clause binds to whatever instance the field holds
' and is rewired automatically when the field is reassigned. The ZLDG controls come in
' near-identical groups tagged m2 to m5, and groups m3 to m5 also have a kuacopy combo box and a
' copy button. None of these fields is initialized here, so the arrays start as Nothing and the
' numbers and flag start at 0 and False.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The m2 group pairs combo boxes with text boxes and labels; no kuacopy combo box or copy
    ''' button is declared for it, unlike m3 to m5.
    ''' </summary>
    Friend WithEvents ZLDGcbm2koucailiao As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm2kou As System.Windows.Forms.ComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm2diaogancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm2diaoganbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm2zhulancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm2zhulanbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    ''' <summary>
    ''' The m3 group repeats the m2 fields in the same order and adds a kuacopy combo box and a copy
    ''' button; m4 and m5 below follow this exact layout, so a change to one group usually has to be
    ''' repeated in the others.
    ''' </summary>
    Friend WithEvents ZLDGcbm3kuacopy As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGbtnm3copy As System.Windows.Forms.Button
    Friend WithEvents ZLDGtbm3koubanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm3koucailiao As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm3kou As System.Windows.Forms.ComboBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm3diaogancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm3diaoganbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm3zhulancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm3zhulanbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm4kuacopy As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGbtnm4copy As System.Windows.Forms.Button
    Friend WithEvents ZLDGtbm4koubanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm4koucailiao As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm4kou As System.Windows.Forms.ComboBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm4diaogancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm4diaoganbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm4zhulancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm4zhulanbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm5kuacopy As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGbtnm5copy As System.Windows.Forms.Button
    Friend WithEvents ZLDGtbm5koubanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm5koucailiao As System.Windows.Forms.ComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm5kou As System.Windows.Forms.ComboBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm5diaogancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm5diaoganbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents ZLDGcbm5zhulancailiao As System.Windows.Forms.ComboBox
    Friend WithEvents ZLDGtbm5zhulanbanjing As System.Windows.Forms.TextBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    ''' <summary>
    ''' Plain text columns for a DataGridView; a column declared WithEvents can have its own
    ''' Handles-based handlers, separate from the grid's.
    ''' </summary>
    Friend WithEvents SA_Left As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SA_right As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The l and r text boxes mirror each other, each paired with its own label.
    ''' </summary>
    Friend WithEvents ZLDGtbldanyuanhuafen As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents ZLDGtbrdanyuanhuafen As System.Windows.Forms.TextBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents TDqiaoyulan As System.Windows.Forms.Label
    Friend WithEvents JJLlbyulan As System.Windows.Forms.Label
    Friend WithEvents ZLDGlbyulan As System.Windows.Forms.Label
    Friend WithEvents JJLbtnSaveJieduan As System.Windows.Forms.Button
    ''' <summary>
    ''' Generic button names give no hint of their job, so find the matching Handles clause before
    ''' renaming or removing any of them, or the handler loses its binding and the code no longer
    ''' compiles.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ztbtnReturn As System.Windows.Forms.Button
    ''' <summary>
    ''' A context menu is only shown when a control's ContextMenuStrip property points to it or code
    ''' calls its Show method.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents jjlbtnpm As System.Windows.Forms.Button
    ''' <summary>
    ''' cbto and cbfrom are declared as a pair, so any code that reads one most likely reads the
    ''' other as a range or direction.
    ''' </summary>
    Friend WithEvents cbto As System.Windows.Forms.ComboBox
    Friend WithEvents cbfrom As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents left1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents right1 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' cailiaoNum is a combo box column, so a cell value must match an item in its list or the
    ''' DataGridView raises its DataError event when the cell is drawn.
    ''' </summary>
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents iNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents jNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cailiaoNum As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents danyuan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents LIANGANCHANG As System.Windows.Forms.Label
    Friend WithEvents LianGanChangTBX As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Column2 is the only combo box column in this set; Column1 and Column3 to Column8 take free
    ''' text.
    ''' </summary>
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HgbJM As System.Windows.Forms.Label
    Friend WithEvents JJLHGBjiemianhao As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Dim at class level makes the field Private; it starts as False until code sets it.
    ''' </summary>
    Dim yulanflag As Boolean

    ''' <summary>
    ''' These three counters are Public, unlike the fields below, so code outside the form can read
    ''' and change them; each starts at 0.
    ''' </summary>
    Public XIANSHU As Int32
    Public XIANSHU1 As Int32
    Public XIANSHU2 As Int32

    ''' <summary>
    ''' The two-dimensional array is Nothing until it is created with ReDim or assigned, so indexing
    ''' it earlier throws a NullReferenceException.
    ''' </summary>
    Private SXZBPM(,) As Double

    ''' <summary>
    ''' These Private counters start at 0, so any code that divides by them or sizes arrays from
    ''' them needs them set first.
    ''' </summary>
    Private f As Int32
    Private HZGKZS As Int32
    Private HZGK As Int32
    Private NodeNumber As Int32
    ''' <summary>
    ''' Both String arrays are Private via Dim and stay Nothing until assigned, so reading Length or
    ''' an element before that throws.
    ''' </summary>
    Dim arrRecordTa As String()
    Dim arrRecordGangxiangID As String()

End Class
