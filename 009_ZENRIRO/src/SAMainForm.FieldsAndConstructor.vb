Partial Public Class SAMainForm
	Inherits System.Windows.Forms.Form
	
	#Region "窗体自定义菜单事件(右键菜单)"

	''' <summary>
	''' WithEvents lets Handles clauses attach to these items.
	''' </summary>
	Private WithEvents CmsCopy As New ToolStripMenuItem
	Private WithEvents CmsPaste As New ToolStripMenuItem

	#End Region
	
	#Region "自定义层变量定义"
	
	Private ww As Integer = 0
	Public StartSbaPath As String = ""  '启动路径
	'判断添加单元
	Private b_tadunbuzhi As Boolean = False
	Private b_jiajingliang As Boolean = False
	Private b_zhulandiaogan As Boolean = False
	Private b_saveStrucInfo As Boolean = False '保存结构信息判断
	Dim saveerr2 As Boolean = False
	Dim saveerr As Boolean = False
	Dim saveerr3 As Boolean = False

	Dim curElement As New openglFramework.Bridge3DShow
	''' <summary>
	''' Upper bound 7 gives eight slots, indices 0 to 7.
	''' </summary>
	Dim arrRecordKua(7) As String
	
	#End Region
	
	#Region "窗体级事件函数"
	
	Private b_saveGXLInfo As Boolean = False
	Private b_jieduanbaocun As Boolean = False
	Private b_changetypecount As Boolean = False
	Private pRowcount As Integer = 0

	#End Region

	Public Sub New()
		InitializeComponent()
		CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
		CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
		ContextMenuStrip1.Items.Add(CmsCopy)
		ContextMenuStrip1.Items.Add(CmsPaste)
		' the three rows of the anchor grid: stake, elevation and transverse spacing (arrMaoGuDian(side, row))
		ZTdgv1.Rows.Add(3)
		ZTdgv1.Rows(0).HeaderCell.Value = "桩号"
		ZTdgv1.Rows(1).HeaderCell.Value = "高程"
		ZTdgv1.Rows(2).HeaderCell.Value = "横向间距"
	End Sub
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			' When disposing is false the call comes from the finalizer, and managed objects must
			' not be touched.
			If disposing Then
				If components IsNot Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			' Runs in Finally so the base form is still released even if disposing the components
			' throws.
			MyBase.Dispose(disposing)
		End Try
	End Sub
End Class
