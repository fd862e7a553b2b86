<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VarSection
#Region "Windows 窗体设计器生成的代码 "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'该调用是 Windows 窗体设计器所必需的。
		InitializeComponent()
	End Sub
	'窗体重写 Dispose，以清理组件列表。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows 窗体设计器所必需的
	Private components As System.ComponentModel.IContainer
	Public WithEvents Text5 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Text0 As System.Windows.Forms.TextBox
	Public WithEvents Text01 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Public WithEvents Text00 As System.Windows.Forms.TextBox
	Public WithEvents CmdPreview As System.Windows.Forms.Button
	Public WithEvents txtTwoY As System.Windows.Forms.TextBox
	Public WithEvents txtOneY As System.Windows.Forms.TextBox
	Public WithEvents CmdDXF As System.Windows.Forms.Button
	Public WithEvents CmdHelp As System.Windows.Forms.Button
	Public WithEvents CmdCancle As System.Windows.Forms.Button
	Public WithEvents CmdEnsure As System.Windows.Forms.Button
	Public WithEvents txtDefine As System.Windows.Forms.TextBox
	Public WithEvents txtEqual As System.Windows.Forms.TextBox
	Public WithEvents OptDefine As System.Windows.Forms.RadioButton
	Public WithEvents OptEqual As System.Windows.Forms.RadioButton
	Public WithEvents FrmElem As System.Windows.Forms.GroupBox
	Public WithEvents txtTwo As System.Windows.Forms.TextBox
	Public WithEvents txtOne As System.Windows.Forms.TextBox
	Public WithEvents OptMi As System.Windows.Forms.RadioButton
	Public WithEvents OptParabolaTh As System.Windows.Forms.RadioButton
	Public WithEvents OptParabolaTw As System.Windows.Forms.RadioButton
	Public WithEvents OptLine As System.Windows.Forms.RadioButton
	Public WithEvents FrmCurve As System.Windows.Forms.GroupBox
	Public WithEvents Label01 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label00 As System.Windows.Forms.Label
	Public WithEvents LabelY2 As System.Windows.Forms.Label
	Public WithEvents LabelY1 As System.Windows.Forms.Label
	Public WithEvents lblTwo As System.Windows.Forms.Label
	Public WithEvents lblOne As System.Windows.Forms.Label
	Friend WithEvents lxgrdSecOne As System.Windows.Forms.DataGridView
	Friend WithEvents lxgrdSecTwo As System.Windows.Forms.DataGridView
	Friend WithEvents CmsRightMenu As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
	Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
	Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
	Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
	Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents CommonDialog1Open As System.Windows.Forms.OpenFileDialog
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VarSection))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Text5 = New System.Windows.Forms.TextBox()
		Me.Text2 = New System.Windows.Forms.TextBox()
		Me.Text0 = New System.Windows.Forms.TextBox()
		Me.Text01 = New System.Windows.Forms.TextBox()
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.Text3 = New System.Windows.Forms.TextBox()
		Me.Text4 = New System.Windows.Forms.TextBox()
		Me.Text00 = New System.Windows.Forms.TextBox()
		Me.CmdPreview = New System.Windows.Forms.Button()
		Me.txtTwoY = New System.Windows.Forms.TextBox()
		Me.txtOneY = New System.Windows.Forms.TextBox()
		Me.CmdDXF = New System.Windows.Forms.Button()
		Me.CmdHelp = New System.Windows.Forms.Button()
		Me.CmdCancle = New System.Windows.Forms.Button()
		Me.CmdEnsure = New System.Windows.Forms.Button()
		Me.FrmElem = New System.Windows.Forms.GroupBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtDefine = New System.Windows.Forms.TextBox()
		Me.txtEqual = New System.Windows.Forms.TextBox()
		Me.OptDefine = New System.Windows.Forms.RadioButton()
		Me.OptEqual = New System.Windows.Forms.RadioButton()
		Me.txtTwo = New System.Windows.Forms.TextBox()
		Me.txtOne = New System.Windows.Forms.TextBox()
		Me.FrmCurve = New System.Windows.Forms.GroupBox()
		Me.OptMi = New System.Windows.Forms.RadioButton()
		Me.OptParabolaTh = New System.Windows.Forms.RadioButton()
		Me.OptParabolaTw = New System.Windows.Forms.RadioButton()
		Me.OptLine = New System.Windows.Forms.RadioButton()
		Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
		Me.Label01 = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label00 = New System.Windows.Forms.Label()
		Me.LabelY2 = New System.Windows.Forms.Label()
		Me.LabelY1 = New System.Windows.Forms.Label()
		Me.lblTwo = New System.Windows.Forms.Label()
		Me.lblOne = New System.Windows.Forms.Label()
		Me.lxgrdSecOne = New System.Windows.Forms.DataGridView()
		Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.lxgrdSecTwo = New System.Windows.Forms.DataGridView()
		Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.CmsRightMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
		Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
		Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
		Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
		Me.FrmElem.SuspendLayout()
		Me.FrmCurve.SuspendLayout()
		CType(Me.lxgrdSecOne, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lxgrdSecTwo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		Me.SplitContainer2.Panel1.SuspendLayout()
		Me.SplitContainer2.Panel2.SuspendLayout()
		Me.SplitContainer2.SuspendLayout()
		Me.SplitContainer3.Panel1.SuspendLayout()
		Me.SplitContainer3.Panel2.SuspendLayout()
		Me.SplitContainer3.SuspendLayout()
		Me.SplitContainer4.Panel1.SuspendLayout()
		Me.SplitContainer4.Panel2.SuspendLayout()
		Me.SplitContainer4.SuspendLayout()
		Me.SplitContainer5.Panel1.SuspendLayout()
		Me.SplitContainer5.Panel2.SuspendLayout()
		Me.SplitContainer5.SuspendLayout()
		Me.SuspendLayout()
		'
		'Text5
		'
		Me.Text5.AcceptsReturn = True
		Me.Text5.BackColor = System.Drawing.SystemColors.Window
		Me.Text5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text5.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text5, "Text5")
		Me.Text5.Name = "Text5"
		'
		'Text2
		'
		Me.Text2.AcceptsReturn = True
		Me.Text2.BackColor = System.Drawing.SystemColors.Window
		Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text2, "Text2")
		Me.Text2.Name = "Text2"
		'
		'Text0
		'
		Me.Text0.AcceptsReturn = True
		Me.Text0.BackColor = System.Drawing.SystemColors.Window
		Me.Text0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text0.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text0, "Text0")
		Me.Text0.Name = "Text0"
		'
		'Text01
		'
		Me.Text01.AcceptsReturn = True
		Me.Text01.BackColor = System.Drawing.SystemColors.Window
		Me.Text01.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text01.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text01, "Text01")
		Me.Text01.Name = "Text01"
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text1, "Text1")
		Me.Text1.Name = "Text1"
		'
		'Text3
		'
		Me.Text3.AcceptsReturn = True
		Me.Text3.BackColor = System.Drawing.SystemColors.Window
		Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text3, "Text3")
		Me.Text3.Name = "Text3"
		'
		'Text4
		'
		Me.Text4.AcceptsReturn = True
		Me.Text4.BackColor = System.Drawing.SystemColors.Window
		Me.Text4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text4.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text4, "Text4")
		Me.Text4.Name = "Text4"
		'
		'Text00
		'
		Me.Text00.AcceptsReturn = True
		Me.Text00.BackColor = System.Drawing.SystemColors.Window
		Me.Text00.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text00.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.Text00, "Text00")
		Me.Text00.Name = "Text00"
		'
		'CmdPreview
		'
		resources.ApplyResources(Me.CmdPreview, "CmdPreview")
		Me.CmdPreview.BackColor = System.Drawing.SystemColors.Control
		Me.CmdPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdPreview.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdPreview.Name = "CmdPreview"
		Me.CmdPreview.UseVisualStyleBackColor = False
		'
		'txtTwoY
		'
		Me.txtTwoY.AcceptsReturn = True
		Me.txtTwoY.BackColor = System.Drawing.SystemColors.Window
		Me.txtTwoY.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTwoY.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.txtTwoY, "txtTwoY")
		Me.txtTwoY.Name = "txtTwoY"
		'
		'txtOneY
		'
		Me.txtOneY.AcceptsReturn = True
		Me.txtOneY.BackColor = System.Drawing.SystemColors.Window
		Me.txtOneY.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOneY.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.txtOneY, "txtOneY")
		Me.txtOneY.Name = "txtOneY"
		'
		'CmdDXF
		'
		resources.ApplyResources(Me.CmdDXF, "CmdDXF")
		Me.CmdDXF.BackColor = System.Drawing.SystemColors.Control
		Me.CmdDXF.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdDXF.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdDXF.Name = "CmdDXF"
		Me.CmdDXF.UseVisualStyleBackColor = False
		'
		'CmdHelp
		'
		resources.ApplyResources(Me.CmdHelp, "CmdHelp")
		Me.CmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.CmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdHelp.Name = "CmdHelp"
		Me.CmdHelp.UseVisualStyleBackColor = False
		'
		'CmdCancle
		'
		resources.ApplyResources(Me.CmdCancle, "CmdCancle")
		Me.CmdCancle.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCancle.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCancle.Name = "CmdCancle"
		Me.CmdCancle.UseVisualStyleBackColor = False
		'
		'CmdEnsure
		'
		resources.ApplyResources(Me.CmdEnsure, "CmdEnsure")
		Me.CmdEnsure.BackColor = System.Drawing.SystemColors.Control
		Me.CmdEnsure.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdEnsure.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdEnsure.Name = "CmdEnsure"
		Me.CmdEnsure.UseVisualStyleBackColor = False
		'
		'FrmElem
		'
		Me.FrmElem.BackColor = System.Drawing.SystemColors.Control
		Me.FrmElem.Controls.Add(Me.Label1)
		Me.FrmElem.Controls.Add(Me.txtDefine)
		Me.FrmElem.Controls.Add(Me.txtEqual)
		Me.FrmElem.Controls.Add(Me.OptDefine)
		Me.FrmElem.Controls.Add(Me.OptEqual)
		Me.FrmElem.ForeColor = System.Drawing.SystemColors.ControlText
		resources.ApplyResources(Me.FrmElem, "FrmElem")
		Me.FrmElem.Name = "FrmElem"
		Me.FrmElem.TabStop = False
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Name = "Label1"
		'
		'txtDefine
		'
		Me.txtDefine.AcceptsReturn = True
		Me.txtDefine.BackColor = System.Drawing.SystemColors.Window
		Me.txtDefine.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDefine.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.txtDefine, "txtDefine")
		Me.txtDefine.Name = "txtDefine"
		'
		'txtEqual
		'
		Me.txtEqual.AcceptsReturn = True
		Me.txtEqual.BackColor = System.Drawing.SystemColors.Window
		Me.txtEqual.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEqual.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.txtEqual, "txtEqual")
		Me.txtEqual.Name = "txtEqual"
		'
		'OptDefine
		'
		resources.ApplyResources(Me.OptDefine, "OptDefine")
		Me.OptDefine.BackColor = System.Drawing.SystemColors.Control
		Me.OptDefine.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptDefine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptDefine.Name = "OptDefine"
		Me.OptDefine.TabStop = True
		Me.OptDefine.UseVisualStyleBackColor = False
		'
		'OptEqual
		'
		resources.ApplyResources(Me.OptEqual, "OptEqual")
		Me.OptEqual.BackColor = System.Drawing.SystemColors.Control
		Me.OptEqual.Checked = True
		Me.OptEqual.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptEqual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptEqual.Name = "OptEqual"
		Me.OptEqual.TabStop = True
		Me.OptEqual.UseVisualStyleBackColor = False
		'
		'txtTwo
		'
		Me.txtTwo.AcceptsReturn = True
		Me.txtTwo.BackColor = System.Drawing.SystemColors.Window
		Me.txtTwo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTwo.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.txtTwo, "txtTwo")
		Me.txtTwo.Name = "txtTwo"
		'
		'txtOne
		'
		Me.txtOne.AcceptsReturn = True
		Me.txtOne.BackColor = System.Drawing.SystemColors.Window
		Me.txtOne.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOne.ForeColor = System.Drawing.SystemColors.WindowText
		resources.ApplyResources(Me.txtOne, "txtOne")
		Me.txtOne.Name = "txtOne"
		'
		'FrmCurve
		'
		Me.FrmCurve.BackColor = System.Drawing.SystemColors.Control
		Me.FrmCurve.Controls.Add(Me.OptMi)
		Me.FrmCurve.Controls.Add(Me.OptParabolaTh)
		Me.FrmCurve.Controls.Add(Me.OptParabolaTw)
		Me.FrmCurve.Controls.Add(Me.OptLine)
		Me.FrmCurve.ForeColor = System.Drawing.SystemColors.ControlText
		resources.ApplyResources(Me.FrmCurve, "FrmCurve")
		Me.FrmCurve.Name = "FrmCurve"
		Me.FrmCurve.TabStop = False
		'
		'OptMi
		'
		resources.ApplyResources(Me.OptMi, "OptMi")
		Me.OptMi.BackColor = System.Drawing.SystemColors.Control
		Me.OptMi.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptMi.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptMi.Name = "OptMi"
		Me.OptMi.TabStop = True
		Me.OptMi.UseVisualStyleBackColor = False
		'
		'OptParabolaTh
		'
		resources.ApplyResources(Me.OptParabolaTh, "OptParabolaTh")
		Me.OptParabolaTh.BackColor = System.Drawing.SystemColors.Control
		Me.OptParabolaTh.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptParabolaTh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptParabolaTh.Name = "OptParabolaTh"
		Me.OptParabolaTh.TabStop = True
		Me.OptParabolaTh.UseVisualStyleBackColor = False
		'
		'OptParabolaTw
		'
		resources.ApplyResources(Me.OptParabolaTw, "OptParabolaTw")
		Me.OptParabolaTw.BackColor = System.Drawing.SystemColors.Control
		Me.OptParabolaTw.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptParabolaTw.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptParabolaTw.Name = "OptParabolaTw"
		Me.OptParabolaTw.TabStop = True
		Me.OptParabolaTw.UseVisualStyleBackColor = False
		'
		'OptLine
		'
		resources.ApplyResources(Me.OptLine, "OptLine")
		Me.OptLine.BackColor = System.Drawing.SystemColors.Control
		Me.OptLine.Checked = True
		Me.OptLine.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLine.Name = "OptLine"
		Me.OptLine.TabStop = True
		Me.OptLine.UseVisualStyleBackColor = False
		'
		'Label01
		'
		resources.ApplyResources(Me.Label01, "Label01")
		Me.Label01.BackColor = System.Drawing.SystemColors.Control
		Me.Label01.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label01.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label01.Name = "Label01"
		'
		'Label13
		'
		resources.ApplyResources(Me.Label13, "Label13")
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Name = "Label13"
		'
		'Label10
		'
		resources.ApplyResources(Me.Label10, "Label10")
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Name = "Label10"
		'
		'Label14
		'
		resources.ApplyResources(Me.Label14, "Label14")
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Name = "Label14"
		'
		'Label11
		'
		resources.ApplyResources(Me.Label11, "Label11")
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Name = "Label11"
		'
		'Label15
		'
		resources.ApplyResources(Me.Label15, "Label15")
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Name = "Label15"
		'
		'Label12
		'
		resources.ApplyResources(Me.Label12, "Label12")
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Name = "Label12"
		'
		'Label00
		'
		resources.ApplyResources(Me.Label00, "Label00")
		Me.Label00.BackColor = System.Drawing.SystemColors.Control
		Me.Label00.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label00.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label00.Name = "Label00"
		'
		'LabelY2
		'
		resources.ApplyResources(Me.LabelY2, "LabelY2")
		Me.LabelY2.BackColor = System.Drawing.SystemColors.Control
		Me.LabelY2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelY2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelY2.Name = "LabelY2"
		'
		'LabelY1
		'
		resources.ApplyResources(Me.LabelY1, "LabelY1")
		Me.LabelY1.BackColor = System.Drawing.SystemColors.Control
		Me.LabelY1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelY1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelY1.Name = "LabelY1"
		'
		'lblTwo
		'
		resources.ApplyResources(Me.lblTwo, "lblTwo")
		Me.lblTwo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTwo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTwo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTwo.Name = "lblTwo"
		'
		'lblOne
		'
		resources.ApplyResources(Me.lblOne, "lblOne")
		Me.lblOne.BackColor = System.Drawing.SystemColors.Control
		Me.lblOne.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOne.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOne.Name = "lblOne"
		'
		'lxgrdSecOne
		'
		Me.lxgrdSecOne.AllowUserToAddRows = False
		Me.lxgrdSecOne.AllowUserToResizeRows = False
		Me.lxgrdSecOne.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.lxgrdSecOne.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.lxgrdSecOne.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column7, Me.Column8, Me.Column9, Me.Column10})
		resources.ApplyResources(Me.lxgrdSecOne, "lxgrdSecOne")
		Me.lxgrdSecOne.Name = "lxgrdSecOne"
		Me.lxgrdSecOne.RowHeadersVisible = False
		Me.lxgrdSecOne.RowTemplate.Height = 23
		'
		'Column7
		'
		Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		resources.ApplyResources(Me.Column7, "Column7")
		Me.Column7.Name = "Column7"
		Me.Column7.ReadOnly = True
		Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'Column8
		'
		Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		resources.ApplyResources(Me.Column8, "Column8")
		Me.Column8.Name = "Column8"
		Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'Column9
		'
		Me.Column9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		resources.ApplyResources(Me.Column9, "Column9")
		Me.Column9.Name = "Column9"
		Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'Column10
		'
		Me.Column10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		Me.Column10.FillWeight = 120.0!
		resources.ApplyResources(Me.Column10, "Column10")
		Me.Column10.Name = "Column10"
		Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'lxgrdSecTwo
		'
		Me.lxgrdSecTwo.AllowUserToAddRows = False
		Me.lxgrdSecTwo.AllowUserToResizeRows = False
		Me.lxgrdSecTwo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.lxgrdSecTwo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.lxgrdSecTwo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
		resources.ApplyResources(Me.lxgrdSecTwo, "lxgrdSecTwo")
		Me.lxgrdSecTwo.Name = "lxgrdSecTwo"
		Me.lxgrdSecTwo.RowHeadersVisible = False
		Me.lxgrdSecTwo.RowTemplate.Height = 23
		'
		'DataGridViewTextBoxColumn1
		'
		Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
		Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
		Me.DataGridViewTextBoxColumn1.ReadOnly = True
		Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn2
		'
		Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
		Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
		Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn3
		'
		Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
		Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
		Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'DataGridViewTextBoxColumn4
		'
		Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
		Me.DataGridViewTextBoxColumn4.FillWeight = 120.0!
		resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
		Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
		Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'CmsRightMenu
		'
		Me.CmsRightMenu.Name = "cmsRightMenu"
		resources.ApplyResources(Me.CmsRightMenu, "CmsRightMenu")
		'
		'SplitContainer1
		'
		resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
		Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer1.Name = "SplitContainer1"
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.CmdCancle)
		Me.SplitContainer1.Panel1.Controls.Add(Me.CmdDXF)
		Me.SplitContainer1.Panel1.Controls.Add(Me.CmdPreview)
		Me.SplitContainer1.Panel1.Controls.Add(Me.FrmCurve)
		Me.SplitContainer1.Panel1.Controls.Add(Me.CmdHelp)
		Me.SplitContainer1.Panel1.Controls.Add(Me.FrmElem)
		Me.SplitContainer1.Panel1.Controls.Add(Me.CmdEnsure)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
		'
		'SplitContainer2
		'
		resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
		Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer2.Name = "SplitContainer2"
		'
		'SplitContainer2.Panel1
		'
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text3)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text01)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text00)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label01)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label00)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label12)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label15)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label11)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label14)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text5)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label10)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text2)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Label13)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text0)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text4)
		Me.SplitContainer2.Panel1.Controls.Add(Me.Text1)
		'
		'SplitContainer2.Panel2
		'
		Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
		'
		'SplitContainer3
		'
		resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
		Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer3.Name = "SplitContainer3"
		'
		'SplitContainer3.Panel1
		'
		Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
		'
		'SplitContainer3.Panel2
		'
		Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer5)
		'
		'SplitContainer4
		'
		resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
		Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer4.Name = "SplitContainer4"
		'
		'SplitContainer4.Panel1
		'
		Me.SplitContainer4.Panel1.Controls.Add(Me.txtOne)
		Me.SplitContainer4.Panel1.Controls.Add(Me.txtOneY)
		Me.SplitContainer4.Panel1.Controls.Add(Me.lblOne)
		Me.SplitContainer4.Panel1.Controls.Add(Me.LabelY1)
		'
		'SplitContainer4.Panel2
		'
		Me.SplitContainer4.Panel2.Controls.Add(Me.lxgrdSecOne)
		'
		'SplitContainer5
		'
		resources.ApplyResources(Me.SplitContainer5, "SplitContainer5")
		Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer5.Name = "SplitContainer5"
		'
		'SplitContainer5.Panel1
		'
		Me.SplitContainer5.Panel1.Controls.Add(Me.txtTwoY)
		Me.SplitContainer5.Panel1.Controls.Add(Me.txtTwo)
		Me.SplitContainer5.Panel1.Controls.Add(Me.lblTwo)
		Me.SplitContainer5.Panel1.Controls.Add(Me.LabelY2)
		'
		'SplitContainer5.Panel2
		'
		Me.SplitContainer5.Panel2.Controls.Add(Me.lxgrdSecTwo)
		'
		'VarSection
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.SplitContainer1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "VarSection"
		Me.FrmElem.ResumeLayout(False)
		Me.FrmElem.PerformLayout()
		Me.FrmCurve.ResumeLayout(False)
		Me.FrmCurve.PerformLayout()
		CType(Me.lxgrdSecOne, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lxgrdSecTwo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel1.PerformLayout()
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		Me.SplitContainer1.ResumeLayout(False)
		Me.SplitContainer2.Panel1.ResumeLayout(False)
		Me.SplitContainer2.Panel1.PerformLayout()
		Me.SplitContainer2.Panel2.ResumeLayout(False)
		Me.SplitContainer2.ResumeLayout(False)
		Me.SplitContainer3.Panel1.ResumeLayout(False)
		Me.SplitContainer3.Panel2.ResumeLayout(False)
		Me.SplitContainer3.ResumeLayout(False)
		Me.SplitContainer4.Panel1.ResumeLayout(False)
		Me.SplitContainer4.Panel1.PerformLayout()
		Me.SplitContainer4.Panel2.ResumeLayout(False)
		Me.SplitContainer4.ResumeLayout(False)
		Me.SplitContainer5.Panel1.ResumeLayout(False)
		Me.SplitContainer5.Panel1.PerformLayout()
		Me.SplitContainer5.Panel2.ResumeLayout(False)
		Me.SplitContainer5.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
