Partial Class SAMainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("平纵曲线信息")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("截面信息")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("总体布置信息")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("塔墩布置信息", 0, -2)
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("加劲梁布置信息")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("主缆吊杆布置信息")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("编辑结构信息", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6})
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("生成SBNA数据文件（*.SBA）")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("读入建模助手数据文件（*.ast）")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("保存建模助手数据文件（*.ast）")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SAMainForm))
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpgZT = New System.Windows.Forms.TabPage
        Me.LianGanChangTBX = New System.Windows.Forms.TextBox
        Me.LIANGANCHANG = New System.Windows.Forms.Label
        Me.ztbtnReturn = New System.Windows.Forms.Button
        Me.ZTdgv1 = New System.Windows.Forms.DataGridView
        Me.left1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.right1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ZTgb2 = New System.Windows.Forms.GroupBox
        Me.ZTrbtnDuiChen = New System.Windows.Forms.RadioButton
        Me.ZTrbtnFeiDuiChen = New System.Windows.Forms.RadioButton
        Me.ZTgb1 = New System.Windows.Forms.GroupBox
        Me.ZTrbtnZiMao = New System.Windows.Forms.RadioButton
        Me.ZTrbtnDiMao = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.ZTcbTaCount = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ZTbtnSave = New System.Windows.Forms.Button
        Me.ZTtxtKuajingbuzhi = New System.Windows.Forms.TextBox
        Me.ZTbtnHelp = New System.Windows.Forms.Button
        Me.ZTbtnExam = New System.Windows.Forms.Button
        Me.tpgTD = New System.Windows.Forms.TabPage
        Me.TDSplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.cbto = New System.Windows.Forms.ComboBox
        Me.cbfrom = New System.Windows.Forms.ComboBox
        Me.TDbtnSave = New System.Windows.Forms.Button
        Me.TDbtnExam = New System.Windows.Forms.Button
        Me.TDtbcTa = New System.Windows.Forms.TabControl
        Me.tbpg1 = New System.Windows.Forms.TabPage
        Me.tbM1h1 = New System.Windows.Forms.TextBox
        Me.tbM1h2 = New System.Windows.Forms.TextBox
        Me.tbM1b1 = New System.Windows.Forms.TextBox
        Me.tbM1b2 = New System.Windows.Forms.TextBox
        Me.tbM1b3 = New System.Windows.Forms.TextBox
        Me.tbpg2 = New System.Windows.Forms.TabPage
        Me.tbM2h2 = New System.Windows.Forms.TextBox
        Me.tbM2h1 = New System.Windows.Forms.TextBox
        Me.tbM2b4 = New System.Windows.Forms.TextBox
        Me.tbM2b1 = New System.Windows.Forms.TextBox
        Me.tbM2b2 = New System.Windows.Forms.TextBox
        Me.tbM2b3 = New System.Windows.Forms.TextBox
        Me.tbpg3 = New System.Windows.Forms.TabPage
        Me.tbM3h2 = New System.Windows.Forms.TextBox
        Me.tbM3h1 = New System.Windows.Forms.TextBox
        Me.tbM3b5 = New System.Windows.Forms.TextBox
        Me.tbM3b4 = New System.Windows.Forms.TextBox
        Me.tbM3b2 = New System.Windows.Forms.TextBox
        Me.tbM3b1 = New System.Windows.Forms.TextBox
        Me.tbM3b3 = New System.Windows.Forms.TextBox
        Me.tbpg4 = New System.Windows.Forms.TabPage
        Me.tbA1h2 = New System.Windows.Forms.TextBox
        Me.tbA1h1 = New System.Windows.Forms.TextBox
        Me.tbA1b1 = New System.Windows.Forms.TextBox
        Me.tbA1b2 = New System.Windows.Forms.TextBox
        Me.tbpg5 = New System.Windows.Forms.TabPage
        Me.tbA2b3 = New System.Windows.Forms.TextBox
        Me.tbA2h2 = New System.Windows.Forms.TextBox
        Me.tbA2h1 = New System.Windows.Forms.TextBox
        Me.tbA2b1 = New System.Windows.Forms.TextBox
        Me.tbA2b2 = New System.Windows.Forms.TextBox
        Me.tbpg6 = New System.Windows.Forms.TabPage
        Me.tbA3h3 = New System.Windows.Forms.TextBox
        Me.tbA3h2 = New System.Windows.Forms.TextBox
        Me.tbA3h1 = New System.Windows.Forms.TextBox
        Me.tbA3b2 = New System.Windows.Forms.TextBox
        Me.tbA3b1 = New System.Windows.Forms.TextBox
        Me.TDbtnHelp = New System.Windows.Forms.Button
        Me.TDbtnTaDunYuLan = New System.Windows.Forms.Button
        Me.TDbtnQuanqiao = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.TDbtncp = New System.Windows.Forms.Button
        Me.TDdgv1 = New System.Windows.Forms.DataGridView
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.iNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.jNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cailiaoNum = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.danyuan = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TDrbtnA3 = New System.Windows.Forms.RadioButton
        Me.TDrbtnA2 = New System.Windows.Forms.RadioButton
        Me.TDrbtnA1 = New System.Windows.Forms.RadioButton
        Me.TDrbtnM3 = New System.Windows.Forms.RadioButton
        Me.TDrbtnM2 = New System.Windows.Forms.RadioButton
        Me.TDrbtnM1 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.TDtbZhongliang = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TDtbBiaogao = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TDcbTabianhao = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TDqiaoyulan = New System.Windows.Forms.Label
        Me.TDpic1 = New System.Windows.Forms.PictureBox
        Me.tpgJJL = New System.Windows.Forms.TabPage
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer
        Me.JJLcbKuashu = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.JJLcbYouliang = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.JJLcbType = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.JJLtbLiangduan = New System.Windows.Forms.TextBox
        Me.JJLtbPianyijuli = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.JJLtbc = New System.Windows.Forms.TabControl
        Me.JJLtbpg1 = New System.Windows.Forms.TabPage
        Me.Label64 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.JJLbtnSaveJieduan = New System.Windows.Forms.Button
        Me.JJLTableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label16 = New System.Windows.Forms.Label
        Me.JJLtbgebanbuzhi = New System.Windows.Forms.TextBox
        Me.JJLgebanhoudu = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.JJLcbjiemianhao = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.HgbJM = New System.Windows.Forms.Label
        Me.JJLHGBjiemianhao = New System.Windows.Forms.ComboBox
        Me.JJLtbZhongliang = New System.Windows.Forms.TextBox
        Me.JJLckjiemian = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.JJLbtnShuru = New System.Windows.Forms.Button
        Me.JJLtbName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.JJLcbCailiaohao = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.JJLcbBianhao = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.JJLtbGangliangbuzhi = New System.Windows.Forms.TextBox
        Me.JJLtbpg2 = New System.Windows.Forms.TabPage
        Me.JJLdgv1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Button3 = New System.Windows.Forms.Button
        Me.JJLbtnSave = New System.Windows.Forms.Button
        Me.jjlbtnpm = New System.Windows.Forms.Button
        Me.JJLbtnYulan = New System.Windows.Forms.Button
        Me.JJLbtnqiaoXZ = New System.Windows.Forms.Button
        Me.JJLbtnHelp = New System.Windows.Forms.Button
        Me.JJLbtnExam = New System.Windows.Forms.Button
        Me.JJLlbyulan = New System.Windows.Forms.Label
        Me.JJLpic1 = New System.Windows.Forms.PictureBox
        Me.tpgZLDG = New System.Windows.Forms.TabPage
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.ZLDGtabc = New System.Windows.Forms.TabControl
        Me.ZLDGtbpgleft = New System.Windows.Forms.TabPage
        Me.ZLDGtbldanyuanhuafen = New System.Windows.Forms.TextBox
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.ZLDGcblkuacopy = New System.Windows.Forms.ComboBox
        Me.ZLDGbtnlcopy = New System.Windows.Forms.Button
        Me.ZLDGcbldiaogancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbldiaoganbanjing = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.ZLDGcblzhulancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtblzhulanbanjing = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.ZLDGrbtnlwu = New System.Windows.Forms.RadioButton
        Me.ZLDGrbtnlyou = New System.Windows.Forms.RadioButton
        Me.ZLDGplleft = New System.Windows.Forms.Panel
        Me.ZLDGtblh2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbld2 = New System.Windows.Forms.TextBox
        Me.ZLDGtblb = New System.Windows.Forms.TextBox
        Me.ZLDGtbldiaoganbuzhi = New System.Windows.Forms.TextBox
        Me.ZLDGtbld1 = New System.Windows.Forms.TextBox
        Me.ZLDGtblh1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbpgmid1 = New System.Windows.Forms.TabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.ZLDGcbm1kuacopy = New System.Windows.Forms.ComboBox
        Me.ZLDGbtnm1copy = New System.Windows.Forms.Button
        Me.ZLDGtbm1koubanjing = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.ZLDGcbm1koucailiao = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.ZLDGcbm1kou = New System.Windows.Forms.ComboBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.ZLDGcbm1diaogancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm1diaoganbanjing = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.ZLDGcbm1zhulancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm1zhulanbanjing = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.ZLDGplmid1 = New System.Windows.Forms.Panel
        Me.ZLDGtbm1h3 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1d1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1h1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1s1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1diaoganbuzhi = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1h2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1d2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1b2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm1b1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbpgmid2 = New System.Windows.Forms.TabPage
        Me.Label39 = New System.Windows.Forms.Label
        Me.ZLDGcbm2kuacopy = New System.Windows.Forms.ComboBox
        Me.ZLDGbtnm2copy = New System.Windows.Forms.Button
        Me.ZLDGtbm2koubanjing = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.ZLDGcbm2koucailiao = New System.Windows.Forms.ComboBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.ZLDGcbm2kou = New System.Windows.Forms.ComboBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.ZLDGcbm2diaogancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm2diaoganbanjing = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.ZLDGcbm2zhulancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm2zhulanbanjing = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.ZLDGtbm2h3 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2d1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2h1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2s1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2diaoganbuzhi = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2h2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2d2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2b2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm2b1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbpgmid3 = New System.Windows.Forms.TabPage
        Me.Label27 = New System.Windows.Forms.Label
        Me.ZLDGcbm3kuacopy = New System.Windows.Forms.ComboBox
        Me.ZLDGbtnm3copy = New System.Windows.Forms.Button
        Me.ZLDGtbm3koubanjing = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.ZLDGcbm3koucailiao = New System.Windows.Forms.ComboBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.ZLDGcbm3kou = New System.Windows.Forms.ComboBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.ZLDGcbm3diaogancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm3diaoganbanjing = New System.Windows.Forms.TextBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.ZLDGcbm3zhulancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm3zhulanbanjing = New System.Windows.Forms.TextBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.ZLDGtbm3h3 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3d1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3h1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3s1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3diaoganbuzhi = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3h2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3d2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3b2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm3b1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbpgmid4 = New System.Windows.Forms.TabPage
        Me.Label40 = New System.Windows.Forms.Label
        Me.ZLDGcbm4kuacopy = New System.Windows.Forms.ComboBox
        Me.ZLDGbtnm4copy = New System.Windows.Forms.Button
        Me.ZLDGtbm4koubanjing = New System.Windows.Forms.TextBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.ZLDGcbm4koucailiao = New System.Windows.Forms.ComboBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.ZLDGcbm4kou = New System.Windows.Forms.ComboBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.ZLDGcbm4diaogancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm4diaoganbanjing = New System.Windows.Forms.TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.ZLDGcbm4zhulancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm4zhulanbanjing = New System.Windows.Forms.TextBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.ZLDGtbm4h3 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4d1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4h1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4s1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4diaoganbuzhi = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4h2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4d2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4b2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm4b1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbpgmid5 = New System.Windows.Forms.TabPage
        Me.Label48 = New System.Windows.Forms.Label
        Me.ZLDGcbm5kuacopy = New System.Windows.Forms.ComboBox
        Me.ZLDGbtnm5copy = New System.Windows.Forms.Button
        Me.ZLDGtbm5koubanjing = New System.Windows.Forms.TextBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.ZLDGcbm5koucailiao = New System.Windows.Forms.ComboBox
        Me.Label66 = New System.Windows.Forms.Label
        Me.ZLDGcbm5kou = New System.Windows.Forms.ComboBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.ZLDGcbm5diaogancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm5diaoganbanjing = New System.Windows.Forms.TextBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.ZLDGcbm5zhulancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbm5zhulanbanjing = New System.Windows.Forms.TextBox
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ZLDGtbm5h3 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5d1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5h1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5s1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5diaoganbuzhi = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5h2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5d2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5b2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbm5b1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbpgright = New System.Windows.Forms.TabPage
        Me.Label56 = New System.Windows.Forms.Label
        Me.ZLDGtbrdanyuanhuafen = New System.Windows.Forms.TextBox
        Me.Label73 = New System.Windows.Forms.Label
        Me.ZLDGcbrkuacopy = New System.Windows.Forms.ComboBox
        Me.ZLDGbtnrcopy = New System.Windows.Forms.Button
        Me.ZLDGcbrdiaogancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbrdiaoganbanjing = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.ZLDGcbrzhulancailiao = New System.Windows.Forms.ComboBox
        Me.ZLDGtbrzhulanbanjing = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.ZLDGrbtnrwu = New System.Windows.Forms.RadioButton
        Me.ZLDGrbtnryou = New System.Windows.Forms.RadioButton
        Me.ZLDGplright = New System.Windows.Forms.Panel
        Me.ZLDGtbrh2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbrdiaoganbuzhi = New System.Windows.Forms.TextBox
        Me.ZLDGtbrh1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbrd1 = New System.Windows.Forms.TextBox
        Me.ZLDGtbrd2 = New System.Windows.Forms.TextBox
        Me.ZLDGtbrb = New System.Windows.Forms.TextBox
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.ZLDGbtnSave = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.ZLDGbtnHelp = New System.Windows.Forms.Button
        Me.ZLDGbtnexam = New System.Windows.Forms.Button
        Me.ZLDGqiaoyulanXZ = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.ZLDGpic1 = New System.Windows.Forms.PictureBox
        Me.ZLDGlbyulan = New System.Windows.Forms.Label
        Me.ZTHelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpgZT.SuspendLayout()
        CType(Me.ZTdgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ZTgb2.SuspendLayout()
        Me.ZTgb1.SuspendLayout()
        Me.tpgTD.SuspendLayout()
        Me.TDSplitContainer2.Panel1.SuspendLayout()
        Me.TDSplitContainer2.Panel2.SuspendLayout()
        Me.TDSplitContainer2.SuspendLayout()
        Me.TDtbcTa.SuspendLayout()
        Me.tbpg1.SuspendLayout()
        Me.tbpg2.SuspendLayout()
        Me.tbpg3.SuspendLayout()
        Me.tbpg4.SuspendLayout()
        Me.tbpg5.SuspendLayout()
        Me.tbpg6.SuspendLayout()
        CType(Me.TDdgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.TDpic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgJJL.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.JJLtbc.SuspendLayout()
        Me.JJLtbpg1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.JJLTableLayoutPanel1.SuspendLayout()
        Me.JJLtbpg2.SuspendLayout()
        CType(Me.JJLdgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JJLpic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgZLDG.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ZLDGtabc.SuspendLayout()
        Me.ZLDGtbpgleft.SuspendLayout()
        Me.ZLDGplleft.SuspendLayout()
        Me.ZLDGtbpgmid1.SuspendLayout()
        Me.ZLDGplmid1.SuspendLayout()
        Me.ZLDGtbpgmid2.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.ZLDGtbpgmid3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.ZLDGtbpgmid4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.ZLDGtbpgmid5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.ZLDGtbpgright.SuspendLayout()
        Me.ZLDGplright.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.ZLDGpic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.Color.PowderBlue
        Me.TreeView1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.Name = "pingzongxuxian"
        TreeNode1.Text = "平纵曲线信息"
        TreeNode1.ToolTipText = "平纵曲线信息"
        TreeNode2.Name = "jiemianbianji"
        TreeNode2.Text = "截面信息"
        TreeNode2.ToolTipText = "截面信息"
        TreeNode3.Name = "nZongtibuzhixinxi"
        TreeNode3.SelectedImageIndex = -2
        TreeNode3.Text = "总体布置信息"
        TreeNode3.ToolTipText = "总体布置信息"
        TreeNode4.ImageIndex = 0
        TreeNode4.Name = "nTadunbuzhixinxi"
        TreeNode4.SelectedImageIndex = -2
        TreeNode4.Text = "塔墩布置信息"
        TreeNode4.ToolTipText = "塔墩布置信息"
        TreeNode5.Name = "nJiajingliangbuzhixinxi"
        TreeNode5.SelectedImageIndex = -2
        TreeNode5.Text = "加劲梁布置信息"
        TreeNode5.ToolTipText = "加劲梁布置信息"
        TreeNode6.Name = "nZhulandiaoganxinxi"
        TreeNode6.SelectedImageIndex = -2
        TreeNode6.Text = "主缆吊杆布置信息"
        TreeNode6.ToolTipText = "主缆吊杆布置信息"
        TreeNode7.Name = "nXinxibuzhi"
        TreeNode7.SelectedImageIndex = -2
        TreeNode7.Text = "编辑结构信息"
        TreeNode7.ToolTipText = "信息布置"
        TreeNode8.Name = "nShengcheng"
        TreeNode8.SelectedImageIndex = -2
        TreeNode8.Text = "生成SBNA数据文件（*.SBA）"
        TreeNode8.ToolTipText = "生成SBNA数据文件（*.SBA）"
        TreeNode9.Name = "nRead"
        TreeNode9.SelectedImageIndex = -2
        TreeNode9.Text = "读入建模助手数据文件（*.ast）"
        TreeNode9.ToolTipText = "读入建模助手数据文件（*.ast）"
        TreeNode10.Name = "nSave"
        TreeNode10.SelectedImageIndex = -2
        TreeNode10.Text = "保存建模助手数据文件（*.ast）"
        TreeNode10.ToolTipText = "保存建模助手数据文件（*.ast）"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode7, TreeNode8, TreeNode9, TreeNode10})
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(196, 698)
        Me.TreeView1.TabIndex = 5
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "sbna.ico")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1028, 698)
        Me.SplitContainer1.SplitterDistance = 196
        Me.SplitContainer1.TabIndex = 12
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpgZT)
        Me.TabControl1.Controls.Add(Me.tpgTD)
        Me.TabControl1.Controls.Add(Me.tpgJJL)
        Me.TabControl1.Controls.Add(Me.tpgZLDG)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("宋体", 12.0!)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(828, 698)
        Me.TabControl1.TabIndex = 0
        '
        'tpgZT
        '
        Me.tpgZT.BackColor = System.Drawing.Color.Transparent
        Me.tpgZT.Controls.Add(Me.LianGanChangTBX)
        Me.tpgZT.Controls.Add(Me.LIANGANCHANG)
        Me.tpgZT.Controls.Add(Me.ztbtnReturn)
        Me.tpgZT.Controls.Add(Me.ZTdgv1)
        Me.tpgZT.Controls.Add(Me.ZTgb2)
        Me.tpgZT.Controls.Add(Me.ZTgb1)
        Me.tpgZT.Controls.Add(Me.Label2)
        Me.tpgZT.Controls.Add(Me.ZTcbTaCount)
        Me.tpgZT.Controls.Add(Me.Label3)
        Me.tpgZT.Controls.Add(Me.ZTbtnSave)
        Me.tpgZT.Controls.Add(Me.ZTtxtKuajingbuzhi)
        Me.tpgZT.Controls.Add(Me.ZTbtnHelp)
        Me.tpgZT.Controls.Add(Me.ZTbtnExam)
        Me.tpgZT.Location = New System.Drawing.Point(4, 25)
        Me.tpgZT.Name = "tpgZT"
        Me.tpgZT.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgZT.Size = New System.Drawing.Size(820, 669)
        Me.tpgZT.TabIndex = 0
        Me.tpgZT.Text = "总体布置信息"
        Me.tpgZT.UseVisualStyleBackColor = True
        '
        'LianGanChangTBX
        '
        Me.LianGanChangTBX.BackColor = System.Drawing.Color.PowderBlue
        Me.LianGanChangTBX.Location = New System.Drawing.Point(94, 174)
        Me.LianGanChangTBX.Name = "LianGanChangTBX"
        Me.LianGanChangTBX.Size = New System.Drawing.Size(80, 26)
        Me.LianGanChangTBX.TabIndex = 46
        Me.LianGanChangTBX.Text = "0"
        '
        'LIANGANCHANG
        '
        Me.LIANGANCHANG.AutoSize = True
        Me.LIANGANCHANG.Font = New System.Drawing.Font("宋体", 10.0!)
        Me.LIANGANCHANG.Location = New System.Drawing.Point(11, 180)
        Me.LIANGANCHANG.Name = "LIANGANCHANG"
        Me.LIANGANCHANG.Size = New System.Drawing.Size(91, 14)
        Me.LIANGANCHANG.TabIndex = 45
        Me.LIANGANCHANG.Text = "散索鞍长度："
        '
        'ztbtnReturn
        '
        Me.ztbtnReturn.BackColor = System.Drawing.SystemColors.Control
        Me.ztbtnReturn.Location = New System.Drawing.Point(142, 286)
        Me.ztbtnReturn.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ztbtnReturn.Name = "ztbtnReturn"
        Me.ztbtnReturn.Size = New System.Drawing.Size(51, 28)
        Me.ztbtnReturn.TabIndex = 44
        Me.ztbtnReturn.Text = "还原"
        Me.ztbtnReturn.UseVisualStyleBackColor = False
        '
        'ZTdgv1
        '
        Me.ZTdgv1.AllowUserToAddRows = False
        Me.ZTdgv1.BackgroundColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ZTdgv1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ZTdgv1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.ZTdgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ZTdgv1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.left1, Me.right1})
        Me.ZTdgv1.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.PowderBlue
        DataGridViewCellStyle7.Font = New System.Drawing.Font("宋体", 12.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ZTdgv1.DefaultCellStyle = DataGridViewCellStyle7
        Me.ZTdgv1.Location = New System.Drawing.Point(11, 76)
        Me.ZTdgv1.Name = "ZTdgv1"
        Me.ZTdgv1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.ZTdgv1.RowHeadersWidth = 120
        Me.ZTdgv1.RowTemplate.Height = 23
        Me.ZTdgv1.Size = New System.Drawing.Size(326, 94)
        Me.ZTdgv1.TabIndex = 43
        '
        'left1
        '
        Me.left1.HeaderText = "左锚固点"
        Me.left1.Name = "left1"
        Me.left1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'right1
        '
        Me.right1.HeaderText = "右锚固点"
        Me.right1.Name = "right1"
        Me.right1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ZTgb2
        '
        Me.ZTgb2.Controls.Add(Me.ZTrbtnDuiChen)
        Me.ZTgb2.Controls.Add(Me.ZTrbtnFeiDuiChen)
        Me.ZTgb2.Location = New System.Drawing.Point(180, 196)
        Me.ZTgb2.Name = "ZTgb2"
        Me.ZTgb2.Size = New System.Drawing.Size(157, 68)
        Me.ZTgb2.TabIndex = 41
        Me.ZTgb2.TabStop = False
        '
        'ZTrbtnDuiChen
        '
        Me.ZTrbtnDuiChen.AutoSize = True
        Me.ZTrbtnDuiChen.Checked = True
        Me.ZTrbtnDuiChen.Location = New System.Drawing.Point(8, 13)
        Me.ZTrbtnDuiChen.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTrbtnDuiChen.Name = "ZTrbtnDuiChen"
        Me.ZTrbtnDuiChen.Size = New System.Drawing.Size(90, 20)
        Me.ZTrbtnDuiChen.TabIndex = 36
        Me.ZTrbtnDuiChen.TabStop = True
        Me.ZTrbtnDuiChen.Text = "对称布置"
        Me.ZTrbtnDuiChen.UseVisualStyleBackColor = True
        '
        'ZTrbtnFeiDuiChen
        '
        Me.ZTrbtnFeiDuiChen.AutoSize = True
        Me.ZTrbtnFeiDuiChen.Location = New System.Drawing.Point(8, 39)
        Me.ZTrbtnFeiDuiChen.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTrbtnFeiDuiChen.Name = "ZTrbtnFeiDuiChen"
        Me.ZTrbtnFeiDuiChen.Size = New System.Drawing.Size(106, 20)
        Me.ZTrbtnFeiDuiChen.TabIndex = 38
        Me.ZTrbtnFeiDuiChen.Text = "非对称布置"
        Me.ZTrbtnFeiDuiChen.UseVisualStyleBackColor = True
        '
        'ZTgb1
        '
        Me.ZTgb1.Controls.Add(Me.ZTrbtnZiMao)
        Me.ZTgb1.Controls.Add(Me.ZTrbtnDiMao)
        Me.ZTgb1.Location = New System.Drawing.Point(11, 196)
        Me.ZTgb1.Name = "ZTgb1"
        Me.ZTgb1.Size = New System.Drawing.Size(148, 68)
        Me.ZTgb1.TabIndex = 40
        Me.ZTgb1.TabStop = False
        '
        'ZTrbtnZiMao
        '
        Me.ZTrbtnZiMao.AutoSize = True
        Me.ZTrbtnZiMao.Checked = True
        Me.ZTrbtnZiMao.Location = New System.Drawing.Point(8, 13)
        Me.ZTrbtnZiMao.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTrbtnZiMao.Name = "ZTrbtnZiMao"
        Me.ZTrbtnZiMao.Size = New System.Drawing.Size(74, 20)
        Me.ZTrbtnZiMao.TabIndex = 35
        Me.ZTrbtnZiMao.TabStop = True
        Me.ZTrbtnZiMao.Text = "自锚式"
        Me.ZTrbtnZiMao.UseVisualStyleBackColor = True
        '
        'ZTrbtnDiMao
        '
        Me.ZTrbtnDiMao.AutoSize = True
        Me.ZTrbtnDiMao.Location = New System.Drawing.Point(8, 39)
        Me.ZTrbtnDiMao.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTrbtnDiMao.Name = "ZTrbtnDiMao"
        Me.ZTrbtnDiMao.Size = New System.Drawing.Size(74, 20)
        Me.ZTrbtnDiMao.TabIndex = 37
        Me.ZTrbtnDiMao.Text = "地锚式"
        Me.ZTrbtnDiMao.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 21)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "塔个数："
        '
        'ZTcbTaCount
        '
        Me.ZTcbTaCount.BackColor = System.Drawing.Color.PowderBlue
        Me.ZTcbTaCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZTcbTaCount.FormattingEnabled = True
        Me.ZTcbTaCount.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.ZTcbTaCount.Location = New System.Drawing.Point(93, 14)
        Me.ZTcbTaCount.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTcbTaCount.Name = "ZTcbTaCount"
        Me.ZTcbTaCount.Size = New System.Drawing.Size(56, 24)
        Me.ZTcbTaCount.TabIndex = 28
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("宋体", 10.0!)
        Me.Label3.Location = New System.Drawing.Point(8, 54)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 14)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "跨径布置："
        '
        'ZTbtnSave
        '
        Me.ZTbtnSave.BackColor = System.Drawing.SystemColors.Control
        Me.ZTbtnSave.Location = New System.Drawing.Point(201, 286)
        Me.ZTbtnSave.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTbtnSave.Name = "ZTbtnSave"
        Me.ZTbtnSave.Size = New System.Drawing.Size(51, 28)
        Me.ZTbtnSave.TabIndex = 33
        Me.ZTbtnSave.Text = "确定"
        Me.ZTbtnSave.UseVisualStyleBackColor = False
        '
        'ZTtxtKuajingbuzhi
        '
        Me.ZTtxtKuajingbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZTtxtKuajingbuzhi.Location = New System.Drawing.Point(93, 44)
        Me.ZTtxtKuajingbuzhi.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTtxtKuajingbuzhi.Name = "ZTtxtKuajingbuzhi"
        Me.ZTtxtKuajingbuzhi.Size = New System.Drawing.Size(244, 26)
        Me.ZTtxtKuajingbuzhi.TabIndex = 30
        Me.ZTtxtKuajingbuzhi.Text = "0"
        '
        'ZTbtnHelp
        '
        Me.ZTbtnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.ZTbtnHelp.Location = New System.Drawing.Point(83, 286)
        Me.ZTbtnHelp.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTbtnHelp.Name = "ZTbtnHelp"
        Me.ZTbtnHelp.Size = New System.Drawing.Size(51, 28)
        Me.ZTbtnHelp.TabIndex = 32
        Me.ZTbtnHelp.Text = "帮助"
        Me.ZTbtnHelp.UseVisualStyleBackColor = False
        '
        'ZTbtnExam
        '
        Me.ZTbtnExam.BackColor = System.Drawing.SystemColors.Control
        Me.ZTbtnExam.Location = New System.Drawing.Point(22, 286)
        Me.ZTbtnExam.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.ZTbtnExam.Name = "ZTbtnExam"
        Me.ZTbtnExam.Size = New System.Drawing.Size(51, 28)
        Me.ZTbtnExam.TabIndex = 31
        Me.ZTbtnExam.Text = "示例"
        Me.ZTbtnExam.UseVisualStyleBackColor = False
        '
        'tpgTD
        '
        Me.tpgTD.BackColor = System.Drawing.Color.Transparent
        Me.tpgTD.Controls.Add(Me.TDSplitContainer2)
        Me.tpgTD.Location = New System.Drawing.Point(4, 25)
        Me.tpgTD.Name = "tpgTD"
        Me.tpgTD.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgTD.Size = New System.Drawing.Size(820, 669)
        Me.tpgTD.TabIndex = 1
        Me.tpgTD.Text = "塔墩布置信息"
        Me.tpgTD.UseVisualStyleBackColor = True
        '
        'TDSplitContainer2
        '
        Me.TDSplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TDSplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TDSplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.TDSplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.TDSplitContainer2.Name = "TDSplitContainer2"
        Me.TDSplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'TDSplitContainer2.Panel1
        '
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Button2)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Button1)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.cbto)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.cbfrom)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDbtnSave)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDbtnExam)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDtbcTa)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDbtnHelp)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDbtnTaDunYuLan)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDbtnQuanqiao)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Label18)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Label17)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDbtncp)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDdgv1)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDrbtnA3)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDrbtnA2)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDrbtnA1)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDrbtnM3)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDrbtnM2)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDrbtnM1)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Label4)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDtbZhongliang)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDtbBiaogao)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Label5)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.TDcbTabianhao)
        Me.TDSplitContainer2.Panel1.Controls.Add(Me.Label6)
        '
        'TDSplitContainer2.Panel2
        '
        Me.TDSplitContainer2.Panel2.Controls.Add(Me.Panel3)
        Me.TDSplitContainer2.Size = New System.Drawing.Size(814, 663)
        Me.TDSplitContainer2.SplitterDistance = 478
        Me.TDSplitContainer2.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button2.Location = New System.Drawing.Point(244, 339)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(51, 28)
        Me.Button2.TabIndex = 94
        Me.Button2.Text = "还原"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.Location = New System.Drawing.Point(73, 339)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(51, 28)
        Me.Button1.TabIndex = 95
        Me.Button1.Text = "平面"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'cbto
        '
        Me.cbto.FormattingEnabled = True
        Me.cbto.Items.AddRange(New Object() {"1"})
        Me.cbto.Location = New System.Drawing.Point(211, 308)
        Me.cbto.Name = "cbto"
        Me.cbto.Size = New System.Drawing.Size(47, 24)
        Me.cbto.TabIndex = 88
        '
        'cbfrom
        '
        Me.cbfrom.FormattingEnabled = True
        Me.cbfrom.Items.AddRange(New Object() {"1"})
        Me.cbfrom.Location = New System.Drawing.Point(73, 307)
        Me.cbfrom.Name = "cbfrom"
        Me.cbfrom.Size = New System.Drawing.Size(44, 24)
        Me.cbfrom.TabIndex = 87
        '
        'TDbtnSave
        '
        Me.TDbtnSave.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TDbtnSave.Location = New System.Drawing.Point(301, 339)
        Me.TDbtnSave.Name = "TDbtnSave"
        Me.TDbtnSave.Size = New System.Drawing.Size(51, 28)
        Me.TDbtnSave.TabIndex = 91
        Me.TDbtnSave.Text = "确定"
        Me.TDbtnSave.UseVisualStyleBackColor = False
        '
        'TDbtnExam
        '
        Me.TDbtnExam.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TDbtnExam.Location = New System.Drawing.Point(187, 339)
        Me.TDbtnExam.Name = "TDbtnExam"
        Me.TDbtnExam.Size = New System.Drawing.Size(51, 28)
        Me.TDbtnExam.TabIndex = 89
        Me.TDbtnExam.Text = "示例"
        Me.TDbtnExam.UseVisualStyleBackColor = False
        '
        'TDtbcTa
        '
        Me.TDtbcTa.Controls.Add(Me.tbpg1)
        Me.TDtbcTa.Controls.Add(Me.tbpg2)
        Me.TDtbcTa.Controls.Add(Me.tbpg3)
        Me.TDtbcTa.Controls.Add(Me.tbpg4)
        Me.TDtbcTa.Controls.Add(Me.tbpg5)
        Me.TDtbcTa.Controls.Add(Me.tbpg6)
        Me.TDtbcTa.Location = New System.Drawing.Point(500, 8)
        Me.TDtbcTa.Name = "TDtbcTa"
        Me.TDtbcTa.SelectedIndex = 0
        Me.TDtbcTa.Size = New System.Drawing.Size(281, 431)
        Me.TDtbcTa.TabIndex = 0
        '
        'tbpg1
        '
        Me.tbpg1.BackgroundImage = Global.ZENRIRO.My.Resources.Resources.M11
        Me.tbpg1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg1.Controls.Add(Me.tbM1h1)
        Me.tbpg1.Controls.Add(Me.tbM1h2)
        Me.tbpg1.Controls.Add(Me.tbM1b1)
        Me.tbpg1.Controls.Add(Me.tbM1b2)
        Me.tbpg1.Controls.Add(Me.tbM1b3)
        Me.tbpg1.Location = New System.Drawing.Point(4, 25)
        Me.tbpg1.Name = "tbpg1"
        Me.tbpg1.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg1.Size = New System.Drawing.Size(273, 402)
        Me.tbpg1.TabIndex = 0
        Me.tbpg1.Text = "门型塔1"
        Me.tbpg1.UseVisualStyleBackColor = True
        '
        'tbM1h1
        '
        Me.tbM1h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM1h1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM1h1.Location = New System.Drawing.Point(226, 284)
        Me.tbM1h1.Name = "tbM1h1"
        Me.tbM1h1.Size = New System.Drawing.Size(42, 19)
        Me.tbM1h1.TabIndex = 4
        Me.tbM1h1.Text = "0.0"
        '
        'tbM1h2
        '
        Me.tbM1h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM1h2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM1h2.Location = New System.Drawing.Point(226, 151)
        Me.tbM1h2.Name = "tbM1h2"
        Me.tbM1h2.Size = New System.Drawing.Size(42, 19)
        Me.tbM1h2.TabIndex = 3
        Me.tbM1h2.Text = "0.0"
        '
        'tbM1b1
        '
        Me.tbM1b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM1b1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM1b1.Location = New System.Drawing.Point(108, 377)
        Me.tbM1b1.Name = "tbM1b1"
        Me.tbM1b1.Size = New System.Drawing.Size(47, 19)
        Me.tbM1b1.TabIndex = 2
        Me.tbM1b1.Text = "0.0"
        '
        'tbM1b2
        '
        Me.tbM1b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM1b2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM1b2.Location = New System.Drawing.Point(108, 230)
        Me.tbM1b2.Name = "tbM1b2"
        Me.tbM1b2.Size = New System.Drawing.Size(47, 19)
        Me.tbM1b2.TabIndex = 1
        Me.tbM1b2.Text = "0.0"
        '
        'tbM1b3
        '
        Me.tbM1b3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM1b3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM1b3.Location = New System.Drawing.Point(108, 38)
        Me.tbM1b3.Name = "tbM1b3"
        Me.tbM1b3.Size = New System.Drawing.Size(47, 19)
        Me.tbM1b3.TabIndex = 0
        Me.tbM1b3.Text = "0.0"
        '
        'tbpg2
        '
        Me.tbpg2.BackgroundImage = Global.ZENRIRO.My.Resources.Resources.M2
        Me.tbpg2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg2.Controls.Add(Me.tbM2h2)
        Me.tbpg2.Controls.Add(Me.tbM2h1)
        Me.tbpg2.Controls.Add(Me.tbM2b4)
        Me.tbpg2.Controls.Add(Me.tbM2b1)
        Me.tbpg2.Controls.Add(Me.tbM2b2)
        Me.tbpg2.Controls.Add(Me.tbM2b3)
        Me.tbpg2.Location = New System.Drawing.Point(4, 25)
        Me.tbpg2.Name = "tbpg2"
        Me.tbpg2.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg2.Size = New System.Drawing.Size(273, 402)
        Me.tbpg2.TabIndex = 1
        Me.tbpg2.Text = "门型塔2"
        Me.tbpg2.UseVisualStyleBackColor = True
        '
        'tbM2h2
        '
        Me.tbM2h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM2h2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM2h2.Location = New System.Drawing.Point(224, 148)
        Me.tbM2h2.Name = "tbM2h2"
        Me.tbM2h2.Size = New System.Drawing.Size(44, 19)
        Me.tbM2h2.TabIndex = 6
        Me.tbM2h2.Text = "0"
        '
        'tbM2h1
        '
        Me.tbM2h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM2h1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM2h1.Location = New System.Drawing.Point(224, 276)
        Me.tbM2h1.Name = "tbM2h1"
        Me.tbM2h1.Size = New System.Drawing.Size(44, 19)
        Me.tbM2h1.TabIndex = 5
        Me.tbM2h1.Text = "0"
        '
        'tbM2b4
        '
        Me.tbM2b4.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM2b4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM2b4.Location = New System.Drawing.Point(213, 356)
        Me.tbM2b4.Name = "tbM2b4"
        Me.tbM2b4.Size = New System.Drawing.Size(47, 19)
        Me.tbM2b4.TabIndex = 4
        Me.tbM2b4.Text = "0"
        '
        'tbM2b1
        '
        Me.tbM2b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM2b1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM2b1.Location = New System.Drawing.Point(89, 380)
        Me.tbM2b1.Name = "tbM2b1"
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
