Partial Class Kongzhi
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Kongzhi))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FrmLS = New System.Windows.Forms.GroupBox()
        Me.CheckJDYS = New System.Windows.Forms.CheckBox()
        Me.TextDJCC = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckJDLX = New System.Windows.Forms.CheckBox()
        Me.kjzc = New System.Windows.Forms.Button()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Lgjmcs = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.OptSolidEle = New System.Windows.Forms.RadioButton()
        Me.OptBeamEle = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.FrmSolCont = New System.Windows.Forms.GroupBox()
        Me.OptModal = New System.Windows.Forms.RadioButton()
        Me.OptStatic = New System.Windows.Forms.RadioButton()
        Me.txtNumMod = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.CmdCompute = New System.Windows.Forms.Button()
        Me.CmdHelp = New System.Windows.Forms.Button()
        Me.CmdOk = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Kongzhi_Fill_Panel = New System.Windows.Forms.Panel()
        Me.LSH = New System.Windows.Forms.GroupBox()
        Me.RadioB_JFDJ64 = New System.Windows.Forms.RadioButton()
        Me.RadioB_Sipesc = New System.Windows.Forms.RadioButton()
        Me.RadioB_JFDJ = New System.Windows.Forms.RadioButton()
        Me.RadioB_OS = New System.Windows.Forms.RadioButton()
        Me.FrmLS.SuspendLayout()
        Me.FrmSolCont.SuspendLayout()
        Me.Kongzhi_Fill_Panel.SuspendLayout()
        Me.LSH.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrmLS
        '
        Me.FrmLS.BackColor = System.Drawing.SystemColors.Control
        Me.FrmLS.Controls.Add(Me.CheckJDYS)
        Me.FrmLS.Controls.Add(Me.TextDJCC)
        Me.FrmLS.Controls.Add(Me.Label4)
        Me.FrmLS.Controls.Add(Me.CheckJDLX)
        Me.FrmLS.Controls.Add(Me.Text1)
        Me.FrmLS.Controls.Add(Me.Lgjmcs)
        Me.FrmLS.Controls.Add(Me.Label5)
        Me.FrmLS.Controls.Add(Me.Text2)
        Me.FrmLS.Controls.Add(Me.OptSolidEle)
        Me.FrmLS.Controls.Add(Me.OptBeamEle)
        Me.FrmLS.Controls.Add(Me.Label2)
        Me.FrmLS.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FrmLS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmLS.Location = New System.Drawing.Point(19, 101)
        Me.FrmLS.Margin = New System.Windows.Forms.Padding(4)
        Me.FrmLS.Name = "FrmLS"
        Me.FrmLS.Padding = New System.Windows.Forms.Padding(4)
        Me.FrmLS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmLS.Size = New System.Drawing.Size(319, 215)
        Me.FrmLS.TabIndex = 21
        Me.FrmLS.TabStop = False
        Me.FrmLS.Text = "计算模型"
        '
        'CheckJDYS
        '
        Me.CheckJDYS.AutoSize = True
        Me.CheckJDYS.Location = New System.Drawing.Point(24, 172)
        Me.CheckJDYS.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckJDYS.Name = "CheckJDYS"
        Me.CheckJDYS.Size = New System.Drawing.Size(89, 19)
        Me.CheckJDYS.TabIndex = 57
        Me.CheckJDYS.Text = "节点约束"
        Me.CheckJDYS.UseVisualStyleBackColor = True
        '
        'TextDJCC
        '
        Me.TextDJCC.BackColor = System.Drawing.SystemColors.Window
        Me.TextDJCC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextDJCC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextDJCC.Location = New System.Drawing.Point(263, 139)
        Me.TextDJCC.Margin = New System.Windows.Forms.Padding(4)
        Me.TextDJCC.MaxLength = 0
        Me.TextDJCC.Name = "TextDJCC"
        Me.TextDJCC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextDJCC.Size = New System.Drawing.Size(48, 25)
        Me.TextDJCC.TabIndex = 55
        Me.TextDJCC.Text = "0"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(163, 146)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(101, 21)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "导角控制尺寸"
        '
        'CheckJDLX
        '
        Me.CheckJDLX.AutoSize = True
        Me.CheckJDLX.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckJDLX.Location = New System.Drawing.Point(24, 145)
        Me.CheckJDLX.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckJDLX.Name = "CheckJDLX"
        Me.CheckJDLX.Size = New System.Drawing.Size(89, 19)
        Me.CheckJDLX.TabIndex = 29
        Me.CheckJDLX.Text = "节点优化"
        Me.CheckJDLX.UseVisualStyleBackColor = True
        '
        'kjzc
        '
        Me.kjzc.BackColor = System.Drawing.SystemColors.Control
        Me.kjzc.Cursor = System.Windows.Forms.Cursors.Default
        Me.kjzc.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.kjzc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.kjzc.Location = New System.Drawing.Point(19, 324)
        Me.kjzc.Margin = New System.Windows.Forms.Padding(4)
        Me.kjzc.Name = "kjzc"
        Me.kjzc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.kjzc.Size = New System.Drawing.Size(122, 35)
        Me.kjzc.TabIndex = 51
        Me.kjzc.Text = "空间支撑(&S)"
        Me.kjzc.UseVisualStyleBackColor = False
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(263, 102)
        Me.Text1.Margin = New System.Windows.Forms.Padding(4)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(48, 25)
        Me.Text1.TabIndex = 27
        Me.Text1.Text = "text1"
        '
        'Lgjmcs
        '
        Me.Lgjmcs.BackColor = System.Drawing.SystemColors.Control
        Me.Lgjmcs.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lgjmcs.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lgjmcs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lgjmcs.Location = New System.Drawing.Point(24, 95)
        Me.Lgjmcs.Margin = New System.Windows.Forms.Padding(5)
        Me.Lgjmcs.Name = "Lgjmcs"
        Me.Lgjmcs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lgjmcs.Size = New System.Drawing.Size(251, 35)
        Me.Lgjmcs.TabIndex = 50
        Me.Lgjmcs.Text = "计算梁格单元截面几何参数(L)"
        Me.Lgjmcs.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(84, 106)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(180, 21)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "实体单元最大长短边比例"
        '
        'Text2
        '
        Me.Text2.AcceptsReturn = True
        Me.Text2.BackColor = System.Drawing.SystemColors.Window
        Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text2.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text2.Location = New System.Drawing.Point(263, 68)
        Me.Text2.Margin = New System.Windows.Forms.Padding(4)
        Me.Text2.MaxLength = 0
        Me.Text2.Name = "Text2"
        Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text2.Size = New System.Drawing.Size(48, 25)
        Me.Text2.TabIndex = 24
        Me.Text2.Text = "Text2"
        '
        'OptSolidEle
        '
        Me.OptSolidEle.BackColor = System.Drawing.SystemColors.Control
        Me.OptSolidEle.Checked = True
        Me.OptSolidEle.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSolidEle.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSolidEle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSolidEle.Location = New System.Drawing.Point(184, 32)
        Me.OptSolidEle.Margin = New System.Windows.Forms.Padding(4)
        Me.OptSolidEle.Name = "OptSolidEle"
        Me.OptSolidEle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSolidEle.Size = New System.Drawing.Size(64, 26)
        Me.OptSolidEle.TabIndex = 23
        Me.OptSolidEle.TabStop = True
        Me.OptSolidEle.Text = "实体板壳"
        Me.OptSolidEle.UseVisualStyleBackColor = False
        '
        'OptBeamEle
        '
        Me.OptBeamEle.BackColor = System.Drawing.SystemColors.Control
        Me.OptBeamEle.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBeamEle.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptBeamEle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBeamEle.Location = New System.Drawing.Point(63, 35)
        Me.OptBeamEle.Margin = New System.Windows.Forms.Padding(4)
        Me.OptBeamEle.Name = "OptBeamEle"
        Me.OptBeamEle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBeamEle.Size = New System.Drawing.Size(65, 21)
        Me.OptBeamEle.TabIndex = 22
        Me.OptBeamEle.Text = "梁格"
        Me.OptBeamEle.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(85, 72)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(179, 21)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "实体单元横桥向最大尺寸"
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.Control
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Location = New System.Drawing.Point(190, 324)
        Me.Command4.Margin = New System.Windows.Forms.Padding(4)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(157, 35)
        Me.Command4.TabIndex = 26
        Me.Command4.Text = "形成ANSYS数据(&A)"
        Me.Command4.UseVisualStyleBackColor = False
        '
        'FrmSolCont
        '
        Me.FrmSolCont.BackColor = System.Drawing.SystemColors.Control
        Me.FrmSolCont.Controls.Add(Me.OptModal)
        Me.FrmSolCont.Controls.Add(Me.OptStatic)
        Me.FrmSolCont.Controls.Add(Me.txtNumMod)
        Me.FrmSolCont.Controls.Add(Me.Label1)
        Me.FrmSolCont.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmSolCont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmSolCont.Location = New System.Drawing.Point(373, 101)
        Me.FrmSolCont.Margin = New System.Windows.Forms.Padding(4)
        Me.FrmSolCont.Name = "FrmSolCont"
        Me.FrmSolCont.Padding = New System.Windows.Forms.Padding(4)
        Me.FrmSolCont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmSolCont.Size = New System.Drawing.Size(212, 215)
        Me.FrmSolCont.TabIndex = 7
        Me.FrmSolCont.TabStop = False
        Me.FrmSolCont.Text = "求解控制选项"
        '
        'OptModal
        '
        Me.OptModal.AutoSize = True
        Me.OptModal.Location = New System.Drawing.Point(28, 111)
        Me.OptModal.Margin = New System.Windows.Forms.Padding(4)
        Me.OptModal.Name = "OptModal"
        Me.OptModal.Size = New System.Drawing.Size(133, 19)
        Me.OptModal.TabIndex = 31
        Me.OptModal.TabStop = True
        Me.OptModal.Text = "基频与振型分析"
        Me.OptModal.UseVisualStyleBackColor = True
        '
        'OptStatic
        '
        Me.OptStatic.AutoSize = True
        Me.OptStatic.Location = New System.Drawing.Point(28, 52)
        Me.OptStatic.Margin = New System.Windows.Forms.Padding(4)
        Me.OptStatic.Name = "OptStatic"
        Me.OptStatic.Size = New System.Drawing.Size(118, 19)
        Me.OptStatic.TabIndex = 30
        Me.OptStatic.TabStop = True
        Me.OptStatic.Text = "试验荷载计算"
        Me.OptStatic.UseVisualStyleBackColor = True
        '
        'txtNumMod
        '
        Me.txtNumMod.AcceptsReturn = True
        Me.txtNumMod.BackColor = System.Drawing.SystemColors.Window
        Me.txtNumMod.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNumMod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNumMod.Location = New System.Drawing.Point(121, 162)
        Me.txtNumMod.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNumMod.MaxLength = 0
        Me.txtNumMod.Name = "txtNumMod"
        Me.txtNumMod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNumMod.Size = New System.Drawing.Size(53, 25)
        Me.txtNumMod.TabIndex = 9
        Me.txtNumMod.Text = "8"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(25, 168)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(88, 21)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "提取振型数"
        '
        'Text3
        '
        Me.Text3.AcceptsReturn = True
        Me.Text3.BackColor = System.Drawing.SystemColors.Control
        Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text3.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text3.Location = New System.Drawing.Point(68, 9)
        Me.Text3.Margin = New System.Windows.Forms.Padding(4)
        Me.Text3.MaxLength = 0
        Me.Text3.Multiline = True
        Me.Text3.Name = "Text3"
        Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text3.Size = New System.Drawing.Size(516, 73)
        Me.Text3.TabIndex = 5
        '
        'CmdCompute
        '
        Me.CmdCompute.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCompute.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCompute.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCompute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCompute.Location = New System.Drawing.Point(361, 324)
        Me.CmdCompute.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdCompute.Name = "CmdCompute"
        Me.CmdCompute.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCompute.Size = New System.Drawing.Size(107, 35)
        Me.CmdCompute.TabIndex = 4
        Me.CmdCompute.Text = "计算(J)"
        Me.CmdCompute.UseVisualStyleBackColor = False
        '
        'CmdHelp
        '
        Me.CmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.CmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdHelp.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdHelp.Location = New System.Drawing.Point(593, 324)
        Me.CmdHelp.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdHelp.Name = "CmdHelp"
        Me.CmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdHelp.Size = New System.Drawing.Size(107, 35)
        Me.CmdHelp.TabIndex = 3
        Me.CmdHelp.Text = "帮助(&F1)"
        Me.CmdHelp.UseVisualStyleBackColor = False
        '
        'CmdOk
        '
        Me.CmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOk.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOk.Location = New System.Drawing.Point(478, 324)
        Me.CmdOk.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOk.Size = New System.Drawing.Size(107, 35)
        Me.CmdOk.TabIndex = 1
        Me.CmdOk.Text = "确定(&E)"
        Me.CmdOk.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(44, 32)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "标题"
        '
        'Kongzhi_Fill_Panel
        '
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.LSH)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.FrmLS)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.Command4)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.Label3)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.kjzc)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.FrmSolCont)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.CmdOk)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.Text3)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.CmdCompute)
        Me.Kongzhi_Fill_Panel.Controls.Add(Me.CmdHelp)
        Me.Kongzhi_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Kongzhi_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Kongzhi_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.Kongzhi_Fill_Panel.Margin = New System.Windows.Forms.Padding(4)
        Me.Kongzhi_Fill_Panel.Name = "Kongzhi_Fill_Panel"
        Me.Kongzhi_Fill_Panel.Size = New System.Drawing.Size(887, 390)
        Me.Kongzhi_Fill_Panel.TabIndex = 0
        '
        'LSH
        '
        Me.LSH.Controls.Add(Me.RadioB_JFDJ64)
        Me.LSH.Controls.Add(Me.RadioB_Sipesc)
        Me.LSH.Controls.Add(Me.RadioB_JFDJ)
        Me.LSH.Controls.Add(Me.RadioB_OS)
        Me.LSH.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LSH.Location = New System.Drawing.Point(593, 101)
        Me.LSH.Margin = New System.Windows.Forms.Padding(4)
        Me.LSH.Name = "LSH"
        Me.LSH.Padding = New System.Windows.Forms.Padding(4)
        Me.LSH.Size = New System.Drawing.Size(113, 215)
        Me.LSH.TabIndex = 27
        Me.LSH.TabStop = False
        Me.LSH.Text = "求解计算核"
        '
        'RadioB_JFDJ64
        '
        Me.RadioB_JFDJ64.AutoSize = True
        Me.RadioB_JFDJ64.Location = New System.Drawing.Point(15, 52)
        Me.RadioB_JFDJ64.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioB_JFDJ64.Name = "RadioB_JFDJ64"
        Me.RadioB_JFDJ64.Size = New System.Drawing.Size(76, 19)
        Me.RadioB_JFDJ64.TabIndex = 3
        Me.RadioB_JFDJ64.Text = "JFDJ64"
        Me.RadioB_JFDJ64.UseVisualStyleBackColor = True
        '
        'RadioB_Sipesc
        '
        Me.RadioB_Sipesc.AutoSize = True
        Me.RadioB_Sipesc.Location = New System.Drawing.Point(15, 84)
        Me.RadioB_Sipesc.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioB_Sipesc.Name = "RadioB_Sipesc"
        Me.RadioB_Sipesc.Size = New System.Drawing.Size(76, 19)
        Me.RadioB_Sipesc.TabIndex = 2
        Me.RadioB_Sipesc.Text = "Sipesc"
        Me.RadioB_Sipesc.UseVisualStyleBackColor = True
        Me.RadioB_Sipesc.Visible = False
        '
        'RadioB_JFDJ
        '
        Me.RadioB_JFDJ.AutoSize = True
        Me.RadioB_JFDJ.Checked = True
        Me.RadioB_JFDJ.Location = New System.Drawing.Point(15, 26)
        Me.RadioB_JFDJ.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioB_JFDJ.Name = "RadioB_JFDJ"
        Me.RadioB_JFDJ.Size = New System.Drawing.Size(76, 19)
        Me.RadioB_JFDJ.TabIndex = 1
        Me.RadioB_JFDJ.TabStop = True
        Me.RadioB_JFDJ.Text = "JFDJ32"
        Me.RadioB_JFDJ.UseVisualStyleBackColor = True
        '
        'RadioB_OS
        '
        Me.RadioB_OS.AutoSize = True
        Me.RadioB_OS.Location = New System.Drawing.Point(15, 111)
        Me.RadioB_OS.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioB_OS.Name = "RadioB_OS"
        Me.RadioB_OS.Size = New System.Drawing.Size(92, 19)
        Me.RadioB_OS.TabIndex = 0
        Me.RadioB_OS.Text = "OpenSees"
        Me.RadioB_OS.UseVisualStyleBackColor = True
        Me.RadioB_OS.Visible = False
        '
        'Kongzhi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(887, 390)
        Me.Controls.Add(Me.Kongzhi_Fill_Panel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(61, 210)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Kongzhi"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "计算"
        Me.FrmLS.ResumeLayout(False)
        Me.FrmLS.PerformLayout()
        Me.FrmSolCont.ResumeLayout(False)
        Me.FrmSolCont.PerformLayout()
        Me.Kongzhi_Fill_Panel.ResumeLayout(False)
        Me.Kongzhi_Fill_Panel.PerformLayout()
        Me.LSH.ResumeLayout(False)
        Me.LSH.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
