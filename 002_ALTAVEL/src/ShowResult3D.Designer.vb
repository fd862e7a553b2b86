Partial Class ShowResult3D
    Inherits System.Windows.Forms.Form

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShowResult3D))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.cboxAimstress = New System.Windows.Forms.ComboBox()
        Me.jieduanhao = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabControlJF = New System.Windows.Forms.TabControl()
        Me.TabPageCD = New System.Windows.Forms.TabPage()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.CD3DGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CDShow = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CD3D_TextBox = New System.Windows.Forms.TextBox()
        Me.CD3Dbutton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonCD = New System.Windows.Forms.Button()
        Me.TextBoxCD = New System.Windows.Forms.TextBox()
        Me.LabelCDZS = New System.Windows.Forms.Label()
        Me.LabelCDFW = New System.Windows.Forms.Label()
        Me.DataGridViewCD = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnLX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnZH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnZJ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnQM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnHXJ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnSPJ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.x = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageJF = New System.Windows.Forms.TabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.jfqy = New System.Windows.Forms.CheckBox()
        Me.ButtonJF = New System.Windows.Forms.Button()
        Me.TextBoxJF = New System.Windows.Forms.TextBox()
        Me.LabelJFZS = New System.Windows.Forms.Label()
        Me.LabelJFFW = New System.Windows.Forms.Label()
        Me.DataGridViewJF = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageStress = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.zfl = New System.Windows.Forms.CheckBox()
        Me.UltraComboEditor1 = New System.Windows.Forms.ComboBox()
        Me.ButtonCX = New System.Windows.Forms.Button()
        Me.TextBoxCX = New System.Windows.Forms.TextBox()
        Me.LabelCXFW = New System.Windows.Forms.Label()
        Me.DataGridViewCX = New System.Windows.Forms.DataGridView()
        Me.TabControlTX = New System.Windows.Forms.TabControl()
        Me.TabPageJG = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ProgressBar = New openglFramework.OpenGLControlProfessional()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonBC = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonBX = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonGC = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonXK = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonYY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonXY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonHY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonJD = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCDpt = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonJDC = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDYC = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonXYZ = New System.Windows.Forms.ToolStripButton()
        Me.SelectCellStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SelectCellsStripButton = New System.Windows.Forms.ToolStripButton()
        Me.screencaptureButton = New System.Windows.Forms.ToolStripButton()
        Me.Button_Word = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonF = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonB = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonT = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonU = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonR = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonWN = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEN = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonES = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonWS = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonXZ = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSF = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCX = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonPY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.TabPageDM = New System.Windows.Forms.TabPage()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.OpenGLDuanMian = New openglFramework.OpenGLControlProfessional()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControlJF.SuspendLayout()
        Me.TabPageCD.SuspendLayout()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        Me.CD3DGroupBox2.SuspendLayout()
        CType(Me.DataGridViewCD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageJF.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.DataGridViewJF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageStress.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.DataGridViewCX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlTX.SuspendLayout()
        Me.TabPageJG.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPageDM.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControlTX)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboxAimstress)
        Me.SplitContainer2.Panel1.Controls.Add(Me.jieduanhao)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label12)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControlJF)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.SystemColors.Desktop
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'cboxAimstress
        '
        Me.cboxAimstress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxAimstress.FormattingEnabled = True
        Me.cboxAimstress.Items.AddRange(New Object() {resources.GetString("cboxAimstress.Items"), resources.GetString("cboxAimstress.Items1"), resources.GetString("cboxAimstress.Items2"), resources.GetString("cboxAimstress.Items3"), resources.GetString("cboxAimstress.Items4"), resources.GetString("cboxAimstress.Items5"), resources.GetString("cboxAimstress.Items6"), resources.GetString("cboxAimstress.Items7"), resources.GetString("cboxAimstress.Items8")})
        resources.ApplyResources(Me.cboxAimstress, "cboxAimstress")
        Me.cboxAimstress.Name = "cboxAimstress"
        '
        'jieduanhao
        '
        Me.jieduanhao.BackColor = System.Drawing.Color.White
        Me.jieduanhao.Cursor = System.Windows.Forms.Cursors.Default
        Me.jieduanhao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.jieduanhao, "jieduanhao")
        Me.jieduanhao.ForeColor = System.Drawing.SystemColors.WindowText
        Me.jieduanhao.Name = "jieduanhao"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Name = "Label12"
        '
        'TabControlJF
        '
        Me.TabControlJF.Controls.Add(Me.TabPageCD)
        Me.TabControlJF.Controls.Add(Me.TabPageJF)
        Me.TabControlJF.Controls.Add(Me.TabPageStress)
        resources.ApplyResources(Me.TabControlJF, "TabControlJF")
        Me.TabControlJF.Name = "TabControlJF"
        Me.TabControlJF.SelectedIndex = 0
        '
        'TabPageCD
        '
        Me.TabPageCD.Controls.Add(Me.SplitContainer7)
        resources.ApplyResources(Me.TabPageCD, "TabPageCD")
        Me.TabPageCD.Name = "TabPageCD"
        Me.TabPageCD.UseVisualStyleBackColor = True
        '
        'SplitContainer7
        '
        resources.ApplyResources(Me.SplitContainer7, "SplitContainer7")
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer7.Name = "SplitContainer7"
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.CD3DGroupBox2)
        Me.SplitContainer7.Panel1.Controls.Add(Me.ButtonCD)
        Me.SplitContainer7.Panel1.Controls.Add(Me.TextBoxCD)
        Me.SplitContainer7.Panel1.Controls.Add(Me.LabelCDZS)
        Me.SplitContainer7.Panel1.Controls.Add(Me.LabelCDFW)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.DataGridViewCD)
        '
        'CD3DGroupBox2
        '
        Me.CD3DGroupBox2.Controls.Add(Me.CDShow)
        Me.CD3DGroupBox2.Controls.Add(Me.Label4)
        Me.CD3DGroupBox2.Controls.Add(Me.CD3D_TextBox)
        Me.CD3DGroupBox2.Controls.Add(Me.CD3Dbutton)
        Me.CD3DGroupBox2.Controls.Add(Me.Label3)
        Me.CD3DGroupBox2.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.CD3DGroupBox2, "CD3DGroupBox2")
        Me.CD3DGroupBox2.Name = "CD3DGroupBox2"
        Me.CD3DGroupBox2.TabStop = False
        '
        'CDShow
        '
        resources.ApplyResources(Me.CDShow, "CDShow")
        Me.CDShow.Name = "CDShow"
        Me.CDShow.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'CD3D_TextBox
        '
        resources.ApplyResources(Me.CD3D_TextBox, "CD3D_TextBox")
        Me.CD3D_TextBox.Name = "CD3D_TextBox"
        '
        'CD3Dbutton
        '
        resources.ApplyResources(Me.CD3Dbutton, "CD3Dbutton")
        Me.CD3Dbutton.Name = "CD3Dbutton"
        Me.CD3Dbutton.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ButtonCD
        '
        resources.ApplyResources(Me.ButtonCD, "ButtonCD")
        Me.ButtonCD.Name = "ButtonCD"
        Me.ButtonCD.UseVisualStyleBackColor = True
        '
        'TextBoxCD
        '
        resources.ApplyResources(Me.TextBoxCD, "TextBoxCD")
        Me.TextBoxCD.Name = "TextBoxCD"
        '
        'LabelCDZS
        '
        resources.ApplyResources(Me.LabelCDZS, "LabelCDZS")
        Me.LabelCDZS.Name = "LabelCDZS"
        '
        'LabelCDFW
        '
        resources.ApplyResources(Me.LabelCDFW, "LabelCDFW")
        Me.LabelCDFW.Name = "LabelCDFW"
        '
        'DataGridViewCD
        '
        Me.DataGridViewCD.AllowUserToAddRows = False
        Me.DataGridViewCD.AllowUserToResizeRows = False
        Me.DataGridViewCD.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewCD.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewCD.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn9, Me.Column14, Me.ColumnLX, Me.Column2, Me.ColumnZH, Me.ColumnZJ, Me.ColumnQM, Me.ColumnHXJ, Me.ColumnSPJ, Me.x, Me.Column13, Me.Column16})
        resources.ApplyResources(Me.DataGridViewCD, "DataGridViewCD")
        Me.DataGridViewCD.Name = "DataGridViewCD"
        Me.DataGridViewCD.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridViewCD.RowHeadersVisible = False
        Me.DataGridViewCD.RowTemplate.Height = 27
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn9, "DataGridViewTextBoxColumn9")
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column14
        '
        Me.Column14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column14, "Column14")
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnLX
        '
        Me.ColumnLX.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.ColumnLX, "ColumnLX")
        Me.ColumnLX.Name = "ColumnLX"
        Me.ColumnLX.ReadOnly = True
        Me.ColumnLX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnZH
        '
        Me.ColumnZH.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.ColumnZH, "ColumnZH")
        Me.ColumnZH.Name = "ColumnZH"
        Me.ColumnZH.ReadOnly = True
        Me.ColumnZH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnZJ
        '
        Me.ColumnZJ.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.ColumnZJ, "ColumnZJ")
        Me.ColumnZJ.Name = "ColumnZJ"
        Me.ColumnZJ.ReadOnly = True
        Me.ColumnZJ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnQM
        '
        Me.ColumnQM.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.ColumnQM, "ColumnQM")
        Me.ColumnQM.Name = "ColumnQM"
        Me.ColumnQM.ReadOnly = True
        Me.ColumnQM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnHXJ
        '
        Me.ColumnHXJ.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.ColumnHXJ, "ColumnHXJ")
        Me.ColumnHXJ.Name = "ColumnHXJ"
        Me.ColumnHXJ.ReadOnly = True
        Me.ColumnHXJ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnSPJ
        '
        Me.ColumnSPJ.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.ColumnSPJ, "ColumnSPJ")
        Me.ColumnSPJ.Name = "ColumnSPJ"
        Me.ColumnSPJ.ReadOnly = True
        Me.ColumnSPJ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'x
        '
        Me.x.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.x, "x")
        Me.x.Name = "x"
        Me.x.ReadOnly = True
        Me.x.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column13
        '
        Me.Column13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column13, "Column13")
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column16
        '
        Me.Column16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column16, "Column16")
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageJF
        '
        Me.TabPageJF.Controls.Add(Me.SplitContainer6)
        resources.ApplyResources(Me.TabPageJF, "TabPageJF")
        Me.TabPageJF.Name = "TabPageJF"
        Me.TabPageJF.UseVisualStyleBackColor = True
        '
        'SplitContainer6
        '
        resources.ApplyResources(Me.SplitContainer6, "SplitContainer6")
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.jfqy)
        Me.SplitContainer6.Panel1.Controls.Add(Me.ButtonJF)
        Me.SplitContainer6.Panel1.Controls.Add(Me.TextBoxJF)
        Me.SplitContainer6.Panel1.Controls.Add(Me.LabelJFZS)
        Me.SplitContainer6.Panel1.Controls.Add(Me.LabelJFFW)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.DataGridViewJF)
        '
        'jfqy
        '
        resources.ApplyResources(Me.jfqy, "jfqy")
        Me.jfqy.Name = "jfqy"
        Me.jfqy.UseVisualStyleBackColor = True
        '
        'ButtonJF
        '
        resources.ApplyResources(Me.ButtonJF, "ButtonJF")
        Me.ButtonJF.Name = "ButtonJF"
        Me.ButtonJF.UseVisualStyleBackColor = True
        '
        'TextBoxJF
        '
        resources.ApplyResources(Me.TextBoxJF, "TextBoxJF")
        Me.TextBoxJF.Name = "TextBoxJF"
        '
        'LabelJFZS
        '
        resources.ApplyResources(Me.LabelJFZS, "LabelJFZS")
        Me.LabelJFZS.Name = "LabelJFZS"
        '
        'LabelJFFW
        '
        resources.ApplyResources(Me.LabelJFFW, "LabelJFFW")
        Me.LabelJFFW.Name = "LabelJFFW"
        '
        'DataGridViewJF
        '
        Me.DataGridViewJF.AllowUserToAddRows = False
        Me.DataGridViewJF.AllowUserToResizeRows = False
        Me.DataGridViewJF.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewJF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewJF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewJF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Column15, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.DataGridViewTextBoxColumn4, Me.Column1, Me.DataGridViewTextBoxColumn5, Me.Column3, Me.Column4, Me.DataGridViewTextBoxColumn6, Me.Column9, Me.DataGridViewTextBoxColumn7, Me.Column10, Me.DataGridViewTextBoxColumn8, Me.Column11})
        resources.ApplyResources(Me.DataGridViewJF, "DataGridViewJF")
        Me.DataGridViewJF.Name = "DataGridViewJF"
        Me.DataGridViewJF.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridViewJF.RowHeadersVisible = False
        Me.DataGridViewJF.RowTemplate.Height = 27
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column15
        '
        Me.Column15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column15, "Column15")
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column5, "Column5")
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column6, "Column6")
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        Me.Column8.ReadOnly = True
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column4, "Column4")
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column9
        '
        Me.Column9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column9, "Column9")
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn7, "DataGridViewTextBoxColumn7")
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column10
        '
        Me.Column10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column10, "Column10")
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn8, "DataGridViewTextBoxColumn8")
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column11
        '
        Me.Column11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column11, "Column11")
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageStress
        '
        Me.TabPageStress.Controls.Add(Me.SplitContainer3)
        resources.ApplyResources(Me.TabPageStress, "TabPageStress")
        Me.TabPageStress.Name = "TabPageStress"
        Me.TabPageStress.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.zfl)
        Me.SplitContainer3.Panel1.Controls.Add(Me.UltraComboEditor1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.ButtonCX)
        Me.SplitContainer3.Panel1.Controls.Add(Me.TextBoxCX)
        Me.SplitContainer3.Panel1.Controls.Add(Me.LabelCXFW)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.DataGridViewCX)
        '
        'zfl
        '
        resources.ApplyResources(Me.zfl, "zfl")
        Me.zfl.Name = "zfl"
        Me.zfl.UseVisualStyleBackColor = True
        '
        'UltraComboEditor1
        '
        Me.UltraComboEditor1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UltraComboEditor1.FormattingEnabled = True
        resources.ApplyResources(Me.UltraComboEditor1, "UltraComboEditor1")
        Me.UltraComboEditor1.Name = "UltraComboEditor1"
        '
        'ButtonCX
        '
        resources.ApplyResources(Me.ButtonCX, "ButtonCX")
        Me.ButtonCX.Name = "ButtonCX"
        Me.ButtonCX.UseVisualStyleBackColor = True
        '
        'TextBoxCX
        '
        resources.ApplyResources(Me.TextBoxCX, "TextBoxCX")
        Me.TextBoxCX.Name = "TextBoxCX"
        '
        'LabelCXFW
        '
        resources.ApplyResources(Me.LabelCXFW, "LabelCXFW")
        Me.LabelCXFW.Name = "LabelCXFW"
        '
        'DataGridViewCX
        '
        Me.DataGridViewCX.AllowUserToAddRows = False
        Me.DataGridViewCX.AllowUserToResizeRows = False
        Me.DataGridViewCX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewCX.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.DataGridViewCX, "DataGridViewCX")
        Me.DataGridViewCX.Name = "DataGridViewCX"
        Me.DataGridViewCX.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridViewCX.RowHeadersVisible = False
        Me.DataGridViewCX.RowTemplate.Height = 27
        '
        'TabControlTX
        '
        Me.TabControlTX.Controls.Add(Me.TabPageJG)
        Me.TabControlTX.Controls.Add(Me.TabPageDM)
        resources.ApplyResources(Me.TabControlTX, "TabControlTX")
        Me.TabControlTX.Name = "TabControlTX"
        Me.TabControlTX.SelectedIndex = 0
        '
        'TabPageJG
        '
        Me.TabPageJG.Controls.Add(Me.Panel1)
        Me.TabPageJG.Controls.Add(Me.ToolStrip2)
        Me.TabPageJG.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.TabPageJG, "TabPageJG")
        Me.TabPageJG.Name = "TabPageJG"
        Me.TabPageJG.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ProgressBar)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ProgressBar
        '
        Me.ProgressBar.AmbientLight = New Single() {0.1!, 0.1!, 0.1!, 1.0!}
        Me.ProgressBar.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ProgressBar.BackFaceCulling = False
        Me.ProgressBar.BackgroundMode = openglFramework.OpenGLControl.backgroundType.MidnightBlue
        Me.ProgressBar.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ProgressBar.DefaultSTLColor = System.Drawing.Color.YellowGreen
        resources.ApplyResources(Me.ProgressBar, "ProgressBar")
        Me.ProgressBar.EdgeWeight = 1.0!
        Me.ProgressBar.FieldOfView = 50.0!
        Me.ProgressBar.MainLightDiffuse = New Single() {0.75!, 0.75!, 0.75!, 1.0!}
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.PanButtonDown = False
        Me.ProgressBar.PickBoxSize = 6
        Me.ProgressBar.PointSize = 4.0!
        Me.ProgressBar.ProgressBarValue = 0
        Me.ProgressBar.ProjectionMode = openglFramework.OpenGLControl.projectionType.Perspective
        Me.ProgressBar.RotateButtonDown = False
        Me.ProgressBar.RotAxis = CType(resources.GetObject("ProgressBar.RotAxis"), Geometry.Vector)
        Me.ProgressBar.SelectByBoxButtonDown = False
        Me.ProgressBar.SelectByPickButtonDown = False
        Me.ProgressBar.ShadingMode = openglFramework.OpenGLControl.shadingType.Smooth
        Me.ProgressBar.ShadowMode = openglFramework.OpenGLControl.shadowType.None
        Me.ProgressBar.ShowBoletext = False
        Me.ProgressBar.ShowBoundingBox = False
        Me.ProgressBar.ShowLabels = True
        Me.ProgressBar.ShowLegend = True
        Me.ProgressBar.ShowOrigin = False
        Me.ProgressBar.ShowProgress = True
        Me.ProgressBar.ShowUCSIcon = True
        Me.ProgressBar.SideLightDiffuse = New Single() {0.2!, 0.2!, 0.2!, 1.0!}
        Me.ProgressBar.StressMax = 250.0R
        Me.ProgressBar.StressMin = 0.0R
        Me.ProgressBar.TransparencyAmount = 40
        Me.ProgressBar.WireframeWeight = 1.5!
        Me.ProgressBar.ZoomButtonDown = False
        Me.ProgressBar.ZoomWindowButtonDown = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'ToolStripMenuItem
        '
        Me.ToolStripMenuItem.Name = "ToolStripMenuItem"
        resources.ApplyResources(Me.ToolStripMenuItem, "ToolStripMenuItem")
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonBC, Me.ToolStripButtonBX, Me.ToolStripButtonGC, Me.ToolStripSeparator3, Me.ToolStripButtonXK, Me.ToolStripButtonYY, Me.ToolStripButtonXY, Me.ToolStripSeparator2, Me.ToolStripButtonHY, Me.ToolStripButtonJD, Me.ToolStripButtonCDpt, Me.ToolStripButtonJDC, Me.ToolStripButtonDY, Me.ToolStripButtonDYC, Me.ToolStripButtonXYZ, Me.SelectCellStripButton, Me.SelectCellsStripButton, Me.screencaptureButton, Me.Button_Word})
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'ToolStripButtonBC
        '
        Me.ToolStripButtonBC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonBC, "ToolStripButtonBC")
        Me.ToolStripButtonBC.Name = "ToolStripButtonBC"
        '
        'ToolStripButtonBX
        '
        Me.ToolStripButtonBX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonBX, "ToolStripButtonBX")
        Me.ToolStripButtonBX.Name = "ToolStripButtonBX"
        '
        'ToolStripButtonGC
        '
        Me.ToolStripButtonGC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonGC, "ToolStripButtonGC")
        Me.ToolStripButtonGC.Name = "ToolStripButtonGC"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripButtonXK
        '
        Me.ToolStripButtonXK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonXK, "ToolStripButtonXK")
        Me.ToolStripButtonXK.Name = "ToolStripButtonXK"
        '
        'ToolStripButtonYY
        '
        Me.ToolStripButtonYY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonYY, "ToolStripButtonYY")
        Me.ToolStripButtonYY.Name = "ToolStripButtonYY"
        '
        'ToolStripButtonXY
        '
        Me.ToolStripButtonXY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonXY, "ToolStripButtonXY")
        Me.ToolStripButtonXY.Name = "ToolStripButtonXY"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripButtonHY
        '
        Me.ToolStripButtonHY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonHY, "ToolStripButtonHY")
        Me.ToolStripButtonHY.Name = "ToolStripButtonHY"
        '
        'ToolStripButtonJD
        '
        Me.ToolStripButtonJD.CheckOnClick = True
        Me.ToolStripButtonJD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonJD, "ToolStripButtonJD")
        Me.ToolStripButtonJD.Name = "ToolStripButtonJD"
        '
        'ToolStripButtonCDpt
        '
        Me.ToolStripButtonCDpt.CheckOnClick = True
        Me.ToolStripButtonCDpt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonCDpt, "ToolStripButtonCDpt")
        Me.ToolStripButtonCDpt.Name = "ToolStripButtonCDpt"
        '
        'ToolStripButtonJDC
        '
        Me.ToolStripButtonJDC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonJDC, "ToolStripButtonJDC")
        Me.ToolStripButtonJDC.Name = "ToolStripButtonJDC"
        '
        'ToolStripButtonDY
        '
        Me.ToolStripButtonDY.CheckOnClick = True
        Me.ToolStripButtonDY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonDY, "ToolStripButtonDY")
        Me.ToolStripButtonDY.Name = "ToolStripButtonDY"
        '
        'ToolStripButtonDYC
        '
        Me.ToolStripButtonDYC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonDYC, "ToolStripButtonDYC")
        Me.ToolStripButtonDYC.Name = "ToolStripButtonDYC"
        '
        'ToolStripButtonXYZ
        '
        Me.ToolStripButtonXYZ.Checked = True
        Me.ToolStripButtonXYZ.CheckOnClick = True
        Me.ToolStripButtonXYZ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripButtonXYZ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonXYZ, "ToolStripButtonXYZ")
        Me.ToolStripButtonXYZ.Name = "ToolStripButtonXYZ"
        '
        'SelectCellStripButton
        '
        Me.SelectCellStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.SelectCellStripButton, "SelectCellStripButton")
        Me.SelectCellStripButton.Name = "SelectCellStripButton"
        '
        'SelectCellsStripButton
        '
        Me.SelectCellsStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.SelectCellsStripButton, "SelectCellsStripButton")
        Me.SelectCellsStripButton.Name = "SelectCellsStripButton"
        '
        'screencaptureButton
        '
        Me.screencaptureButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.screencaptureButton, "screencaptureButton")
        Me.screencaptureButton.Name = "screencaptureButton"
        '
        'Button_Word
        '
        Me.Button_Word.Name = "Button_Word"
        Me.Button_Word.Text = "计算书"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonF, Me.ToolStripButtonB, Me.ToolStripButtonT, Me.ToolStripButtonU, Me.ToolStripButtonL, Me.ToolStripButtonR, Me.ToolStripButtonWN, Me.ToolStripButtonEN, Me.ToolStripButtonES, Me.ToolStripButtonWS, Me.ToolStripButtonXZ, Me.ToolStripButtonSF, Me.ToolStripButtonCX, Me.ToolStripButtonPY, Me.ToolStripButton2})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButtonF
        '
        Me.ToolStripButtonF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonF, "ToolStripButtonF")
        Me.ToolStripButtonF.Name = "ToolStripButtonF"
        '
        'ToolStripButtonB
        '
        Me.ToolStripButtonB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonB, "ToolStripButtonB")
        Me.ToolStripButtonB.Name = "ToolStripButtonB"
        '
        'ToolStripButtonT
        '
        Me.ToolStripButtonT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonT, "ToolStripButtonT")
        Me.ToolStripButtonT.Name = "ToolStripButtonT"
        '
        'ToolStripButtonU
        '
        Me.ToolStripButtonU.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonU, "ToolStripButtonU")
        Me.ToolStripButtonU.Name = "ToolStripButtonU"
        '
        'ToolStripButtonL
        '
        Me.ToolStripButtonL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonL, "ToolStripButtonL")
        Me.ToolStripButtonL.Name = "ToolStripButtonL"
        '
        'ToolStripButtonR
        '
        Me.ToolStripButtonR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonR, "ToolStripButtonR")
        Me.ToolStripButtonR.Name = "ToolStripButtonR"
        '
        'ToolStripButtonWN
        '
        Me.ToolStripButtonWN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonWN, "ToolStripButtonWN")
        Me.ToolStripButtonWN.Name = "ToolStripButtonWN"
        '
        'ToolStripButtonEN
        '
        Me.ToolStripButtonEN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonEN, "ToolStripButtonEN")
        Me.ToolStripButtonEN.Name = "ToolStripButtonEN"
        '
        'ToolStripButtonES
        '
        Me.ToolStripButtonES.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonES, "ToolStripButtonES")
        Me.ToolStripButtonES.Name = "ToolStripButtonES"
        '
        'ToolStripButtonWS
        '
        Me.ToolStripButtonWS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonWS, "ToolStripButtonWS")
        Me.ToolStripButtonWS.Name = "ToolStripButtonWS"
        '
        'ToolStripButtonXZ
        '
        Me.ToolStripButtonXZ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonXZ, "ToolStripButtonXZ")
        Me.ToolStripButtonXZ.Name = "ToolStripButtonXZ"
        '
        'ToolStripButtonSF
        '
        Me.ToolStripButtonSF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonSF, "ToolStripButtonSF")
        Me.ToolStripButtonSF.Name = "ToolStripButtonSF"
        '
        'ToolStripButtonCX
        '
        Me.ToolStripButtonCX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonCX, "ToolStripButtonCX")
        Me.ToolStripButtonCX.Name = "ToolStripButtonCX"
        '
        'ToolStripButtonPY
        '
        Me.ToolStripButtonPY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonPY, "ToolStripButtonPY")
        Me.ToolStripButtonPY.Name = "ToolStripButtonPY"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'TabPageDM
        '
        Me.TabPageDM.Controls.Add(Me.ToolStrip3)
        Me.TabPageDM.Controls.Add(Me.OpenGLDuanMian)
        Me.TabPageDM.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabPageDM, "TabPageDM")
        Me.TabPageDM.Name = "TabPageDM"
        Me.TabPageDM.UseVisualStyleBackColor = True
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripSeparator1, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripSeparator4, Me.ToolStripButton8, Me.ToolStripButton9, Me.ToolStripButton10, Me.ToolStripButton3})
        Me.ToolStrip3.Name = "ToolStrip3"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton8, "ToolStripButton8")
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton9, "ToolStripButton9")
        Me.ToolStripButton9.Name = "ToolStripButton9"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton10, "ToolStripButton10")
        Me.ToolStripButton10.Name = "ToolStripButton10"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'OpenGLDuanMian
        '
        Me.OpenGLDuanMian.AmbientLight = New Single() {0.1!, 0.1!, 0.1!, 1.0!}
        Me.OpenGLDuanMian.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.OpenGLDuanMian.BackFaceCulling = False
        Me.OpenGLDuanMian.BackgroundMode = openglFramework.OpenGLControl.backgroundType.MidnightBlue
        Me.OpenGLDuanMian.ContextMenuStrip = Me.ContextMenuStrip1
        Me.OpenGLDuanMian.DefaultSTLColor = System.Drawing.Color.YellowGreen
        resources.ApplyResources(Me.OpenGLDuanMian, "OpenGLDuanMian")
        Me.OpenGLDuanMian.EdgeWeight = 1.0!
        Me.OpenGLDuanMian.FieldOfView = 50.0!
        Me.OpenGLDuanMian.MainLightDiffuse = New Single() {0.75!, 0.75!, 0.75!, 1.0!}
        Me.OpenGLDuanMian.Name = "OpenGLDuanMian"
        Me.OpenGLDuanMian.PanButtonDown = False
        Me.OpenGLDuanMian.PickBoxSize = 6
        Me.OpenGLDuanMian.PointSize = 4.0!
        Me.OpenGLDuanMian.ProgressBarValue = 0
        Me.OpenGLDuanMian.ProjectionMode = openglFramework.OpenGLControl.projectionType.Perspective
        Me.OpenGLDuanMian.RotateButtonDown = False
        Me.OpenGLDuanMian.RotAxis = CType(resources.GetObject("OpenGLDuanMian.RotAxis"), Geometry.Vector)
        Me.OpenGLDuanMian.SelectByBoxButtonDown = False
        Me.OpenGLDuanMian.SelectByPickButtonDown = False
        Me.OpenGLDuanMian.ShadingMode = openglFramework.OpenGLControl.shadingType.Smooth
        Me.OpenGLDuanMian.ShadowMode = openglFramework.OpenGLControl.shadowType.None
        Me.OpenGLDuanMian.ShowBoletext = False
        Me.OpenGLDuanMian.ShowBoundingBox = False
        Me.OpenGLDuanMian.ShowLabels = True
        Me.OpenGLDuanMian.ShowLegend = True
        Me.OpenGLDuanMian.ShowOrigin = False
        Me.OpenGLDuanMian.ShowProgress = True
        Me.OpenGLDuanMian.ShowUCSIcon = True
        Me.OpenGLDuanMian.SideLightDiffuse = New Single() {0.2!, 0.2!, 0.2!, 1.0!}
        Me.OpenGLDuanMian.StressMax = 250.0R
        Me.OpenGLDuanMian.StressMin = 0.0R
        Me.OpenGLDuanMian.TransparencyAmount = 40
        Me.OpenGLDuanMian.WireframeWeight = 1.5!
        Me.OpenGLDuanMian.ZoomButtonDown = False
        Me.OpenGLDuanMian.ZoomWindowButtonDown = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.LightGray
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.BackColor = System.Drawing.SystemColors.ControlLight
        Me.miniToolStrip.CanOverflow = False
        resources.ApplyResources(Me.miniToolStrip, "miniToolStrip")
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.Name = "miniToolStrip"
        '
        'ShowResult3D
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "ShowResult3D"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControlJF.ResumeLayout(False)
        Me.TabPageCD.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel1.PerformLayout()
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        Me.SplitContainer7.ResumeLayout(False)
        Me.CD3DGroupBox2.ResumeLayout(False)
        Me.CD3DGroupBox2.PerformLayout()
        CType(Me.DataGridViewCD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageJF.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.DataGridViewJF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageStress.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.DataGridViewCX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlTX.ResumeLayout(False)
        Me.TabPageJG.ResumeLayout(False)
        Me.TabPageJG.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPageDM.ResumeLayout(False)
        Me.TabPageDM.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
