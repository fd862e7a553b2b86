namespace BRD
{
    partial class frmMidArchBrd
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        private void InitializeComponent()
        {
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.label22 = new System.Windows.Forms.Label();
            this.txtDisBetArchAndDeck = new System.Windows.Forms.TextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.txtArchSpan = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.txtArchStartPos = new System.Windows.Forms.TextBox();
            this.label18 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.cBoxAxisType = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtArchDistance = new System.Windows.Forms.TextBox();
            this.cboxArchMaterial = new System.Windows.Forms.ComboBox();
            this.label30 = new System.Windows.Forms.Label();
            this.btnMaterialSelect = new System.Windows.Forms.Button();
            this.label16 = new System.Windows.Forms.Label();
            this.txtShiGao = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.txtArchPieces = new System.Windows.Forms.TextBox();
            this.btnSectionSelect = new System.Windows.Forms.Button();
            this.txtArchMaxUL = new System.Windows.Forms.TextBox();
            this.cboxArchSection1 = new System.Windows.Forms.ComboBox();
            this.pBoxArch = new System.Windows.Forms.PictureBox();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label25 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.txtLassoSet = new System.Windows.Forms.TextBox();
            this.dgvLassoSet = new System.Windows.Forms.DataGridView();
            this.Column1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column9 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.label26 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.txtColumnSet = new System.Windows.Forms.TextBox();
            this.dgvColumnSet = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.txtColumnMaxUL = new System.Windows.Forms.TextBox();
            this.tabPage6 = new System.Windows.Forms.TabPage();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
            this.dgvColumnCrossBeam = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn10 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn11 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn15 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.cboxArchCrossBeamSection = new System.Windows.Forms.ComboBox();
            this.cboxArchCrossBeamMaterial = new System.Windows.Forms.ComboBox();
            this.btnCrossBeamSection = new System.Windows.Forms.Button();
            this.btnCrossBeamMaterial = new System.Windows.Forms.Button();
            this.label40 = new System.Windows.Forms.Label();
            this.label39 = new System.Windows.Forms.Label();
            this.label38 = new System.Windows.Forms.Label();
            this.txtArchCrossBeamSet = new System.Windows.Forms.TextBox();
            this.label33 = new System.Windows.Forms.Label();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.dgvColumnCoping = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn8 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn9 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.dgvLassoCoping = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn12 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn13 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn14 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pictureBox4 = new System.Windows.Forms.PictureBox();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.groupBox8 = new System.Windows.Forms.GroupBox();
            this.dgvDeckHoriSet = new System.Windows.Forms.DataGridView();
            this.label13 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txtDeckHoriCount = new System.Windows.Forms.TextBox();
            this.txtDeckLength = new System.Windows.Forms.TextBox();
            this.label19 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.txtDeckHoriDis = new System.Windows.Forms.TextBox();
            this.label32 = new System.Windows.Forms.Label();
            this.label29 = new System.Windows.Forms.Label();
            this.txtDeckStartPos = new System.Windows.Forms.TextBox();
            this.label35 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.btnDeckMaterial = new System.Windows.Forms.Button();
            this.txtDeckMaxUL = new System.Windows.Forms.TextBox();
            this.cboxDeckMaterial = new System.Windows.Forms.ComboBox();
            this.pictureBox5 = new System.Windows.Forms.PictureBox();
            this.btnConfirm = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.dataGridViewTextBoxColumn16 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column8 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pBoxArch)).BeginInit();
            this.tabPage2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLassoSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.tabPage3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.groupBox4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvColumnSet)).BeginInit();
            this.tabPage6.SuspendLayout();
            this.groupBox7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvColumnCrossBeam)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            this.groupBox2.SuspendLayout();
            this.tabPage4.SuspendLayout();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvColumnCoping)).BeginInit();
            this.groupBox6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLassoCoping)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).BeginInit();
            this.tabPage5.SuspendLayout();
            this.groupBox8.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDeckHoriSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).BeginInit();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.tabPage6);
            this.tabControl1.Controls.Add(this.tabPage4);
            this.tabControl1.Controls.Add(this.tabPage5);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.tabControl1.Location = new System.Drawing.Point(0, 0);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(361, 476);
            this.tabControl1.TabIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.groupBox3);
            this.tabPage1.Controls.Add(this.pBoxArch);
            this.tabPage1.Location = new System.Drawing.Point(4, 21);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(353, 451);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "拱圈";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.label22);
            this.groupBox3.Controls.Add(this.txtDisBetArchAndDeck);
            this.groupBox3.Controls.Add(this.label15);
            this.groupBox3.Controls.Add(this.txtArchSpan);
            this.groupBox3.Controls.Add(this.label11);
            this.groupBox3.Controls.Add(this.txtArchStartPos);
            this.groupBox3.Controls.Add(this.label18);
            this.groupBox3.Controls.Add(this.label10);
            this.groupBox3.Controls.Add(this.label17);
            this.groupBox3.Controls.Add(this.label6);
            this.groupBox3.Controls.Add(this.label24);
            this.groupBox3.Controls.Add(this.label5);
            this.groupBox3.Controls.Add(this.cBoxAxisType);
            this.groupBox3.Controls.Add(this.label1);
            this.groupBox3.Controls.Add(this.txtArchDistance);
            this.groupBox3.Controls.Add(this.cboxArchMaterial);
            this.groupBox3.Controls.Add(this.label30);
            this.groupBox3.Controls.Add(this.btnMaterialSelect);
            this.groupBox3.Controls.Add(this.label16);
            this.groupBox3.Controls.Add(this.txtShiGao);
            this.groupBox3.Controls.Add(this.label7);
            this.groupBox3.Controls.Add(this.label3);
            this.groupBox3.Controls.Add(this.label12);
            this.groupBox3.Controls.Add(this.label14);
            this.groupBox3.Controls.Add(this.txtArchPieces);
            this.groupBox3.Controls.Add(this.btnSectionSelect);
            this.groupBox3.Controls.Add(this.txtArchMaxUL);
            this.groupBox3.Controls.Add(this.cboxArchSection1);
            this.groupBox3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox3.Location = new System.Drawing.Point(3, 131);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(347, 317);
            this.groupBox3.TabIndex = 75;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "拱圈";
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Location = new System.Drawing.Point(6, 184);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(71, 12);
            this.label22.TabIndex = 73;
            this.label22.Text = "拱顶桥面距:";
            // 
            // txtDisBetArchAndDeck
            // 
            this.txtDisBetArchAndDeck.Location = new System.Drawing.Point(78, 180);
            this.txtDisBetArchAndDeck.Name = "txtDisBetArchAndDeck";
            this.txtDisBetArchAndDeck.Size = new System.Drawing.Size(61, 21);
            this.txtDisBetArchAndDeck.TabIndex = 72;
            this.txtDisBetArchAndDeck.Text = "7";
            this.txtDisBetArchAndDeck.TextChanged += new System.EventHandler(this.txtDisBetArchAndDeck_TextChanged);
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(41, 70);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(35, 12);
            this.label15.TabIndex = 71;
            this.label15.Text = "跨径:";
            // 
            // txtArchSpan
            // 
            this.txtArchSpan.Location = new System.Drawing.Point(78, 66);
            this.txtArchSpan.Name = "txtArchSpan";
            this.txtArchSpan.Size = new System.Drawing.Size(61, 21);
            this.txtArchSpan.TabIndex = 70;
            this.txtArchSpan.Text = "45";
            this.txtArchSpan.TextChanged += new System.EventHandler(this.txtArchSpan_TextChanged);
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(17, 31);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(59, 12);
            this.label11.TabIndex = 69;
            this.label11.Text = "起点桩号:";
            // 
            // txtArchStartPos
            // 
            this.txtArchStartPos.Location = new System.Drawing.Point(78, 27);
            this.txtArchStartPos.Name = "txtArchStartPos";
            this.txtArchStartPos.Size = new System.Drawing.Size(61, 21);
            this.txtArchStartPos.TabIndex = 68;
            this.txtArchStartPos.Text = "0";
            this.txtArchStartPos.TextChanged += new System.EventHandler(this.txtArchStartPos_TextChanged);
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label18.Location = new System.Drawing.Point(140, 72);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(11, 12);
            this.label18.TabIndex = 62;
            this.label18.Text = "m";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label10.Location = new System.Drawing.Point(140, 33);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(11, 12);
            this.label10.TabIndex = 62;
            this.label10.Text = "m";
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label17.Location = new System.Drawing.Point(140, 111);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(11, 12);
            this.label17.TabIndex = 62;
            this.label17.Text = "m";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label6.Location = new System.Drawing.Point(141, 186);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(11, 12);
            this.label6.TabIndex = 62;
            this.label6.Text = "m";
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label24.Location = new System.Drawing.Point(292, 186);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(11, 12);
            this.label24.TabIndex = 62;
            this.label24.Text = "m";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label5.Location = new System.Drawing.Point(140, 150);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(11, 12);
            this.label5.TabIndex = 62;
            this.label5.Text = "m";
            // 
            // cBoxAxisType
            // 
            this.cBoxAxisType.FormattingEnabled = true;
            this.cBoxAxisType.Items.AddRange(new object[] {
            "圆弧线",
            "二次抛物线",
            "悬链线"});
            this.cBoxAxisType.Location = new System.Drawing.Point(229, 28);
            this.cBoxAxisType.Name = "cBoxAxisType";
            this.cBoxAxisType.Size = new System.Drawing.Size(72, 20);
            this.cBoxAxisType.TabIndex = 1;
            this.cBoxAxisType.SelectedValueChanged += new System.EventHandler(this.cBoxAxisType_SelectedValueChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(168, 32);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(59, 12);
            this.label1.TabIndex = 2;
            this.label1.Text = "拱轴类型:";
            // 
            // txtArchDistance
            // 
            this.txtArchDistance.Location = new System.Drawing.Point(78, 144);
            this.txtArchDistance.Name = "txtArchDistance";
            this.txtArchDistance.Size = new System.Drawing.Size(60, 21);
            this.txtArchDistance.TabIndex = 50;
            this.txtArchDistance.Text = "10.5";
            // 
            // cboxArchMaterial
            // 
            this.cboxArchMaterial.FormattingEnabled = true;
            this.cboxArchMaterial.Location = new System.Drawing.Point(229, 67);
            this.cboxArchMaterial.Name = "cboxArchMaterial";
            this.cboxArchMaterial.Size = new System.Drawing.Size(72, 20);
            this.cboxArchMaterial.TabIndex = 44;
            this.cboxArchMaterial.SelectedValueChanged += new System.EventHandler(this.cboxArchMaterial_SelectedValueChanged);
            // 
            // label30
            // 
            this.label30.AutoSize = true;
            this.label30.Location = new System.Drawing.Point(156, 184);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(83, 12);
            this.label30.TabIndex = 67;
            this.label30.Text = "最大单元长度:";
            // 
            // btnMaterialSelect
            // 
            this.btnMaterialSelect.Location = new System.Drawing.Point(307, 66);
            this.btnMaterialSelect.Name = "btnMaterialSelect";
            this.btnMaterialSelect.Size = new System.Drawing.Size(33, 23);
            this.btnMaterialSelect.TabIndex = 47;
            this.btnMaterialSelect.Text = "...";
            this.btnMaterialSelect.UseVisualStyleBackColor = true;
            this.btnMaterialSelect.Click += new System.EventHandler(this.btnMaterialSelect_Click);
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(29, 148);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(47, 12);
            this.label16.TabIndex = 54;
            this.label16.Text = "拱间距:";
            // 
            // txtShiGao
            // 
            this.txtShiGao.AcceptsTab = true;
            this.txtShiGao.Location = new System.Drawing.Point(78, 105);
            this.txtShiGao.Name = "txtShiGao";
            this.txtShiGao.Size = new System.Drawing.Size(60, 21);
            this.txtShiGao.TabIndex = 52;
            this.txtShiGao.Text = "10";
            this.txtShiGao.TextChanged += new System.EventHandler(this.txtShiGao_TextChanged);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(192, 71);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(35, 12);
            this.label7.TabIndex = 38;
            this.label7.Text = "材料:";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(41, 109);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(35, 12);
            this.label3.TabIndex = 55;
            this.label3.Text = "矢高:";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(168, 110);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(59, 12);
            this.label12.TabIndex = 40;
            this.label12.Text = "拱圈截面:";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(192, 147);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(35, 12);
            this.label14.TabIndex = 53;
            this.label14.Text = "片数:";
            // 
            // txtArchPieces
            // 
            this.txtArchPieces.Location = new System.Drawing.Point(229, 143);
            this.txtArchPieces.Name = "txtArchPieces";
            this.txtArchPieces.Size = new System.Drawing.Size(61, 21);
            this.txtArchPieces.TabIndex = 51;
            this.txtArchPieces.Text = "1";
            // 
            // btnSectionSelect
            // 
            this.btnSectionSelect.Location = new System.Drawing.Point(306, 106);
            this.btnSectionSelect.Name = "btnSectionSelect";
            this.btnSectionSelect.Size = new System.Drawing.Size(34, 23);
            this.btnSectionSelect.TabIndex = 46;
            this.btnSectionSelect.Text = "...";
            this.btnSectionSelect.UseVisualStyleBackColor = true;
            this.btnSectionSelect.Click += new System.EventHandler(this.btnSectionSelect_Click);
            // 
            // txtArchMaxUL
            // 
            this.txtArchMaxUL.Location = new System.Drawing.Point(241, 180);
            this.txtArchMaxUL.Name = "txtArchMaxUL";
            this.txtArchMaxUL.Size = new System.Drawing.Size(49, 21);
            this.txtArchMaxUL.TabIndex = 63;
            this.txtArchMaxUL.Text = "2";
            // 
            // cboxArchSection1
            // 
            this.cboxArchSection1.FormattingEnabled = true;
            this.cboxArchSection1.Location = new System.Drawing.Point(229, 107);
            this.cboxArchSection1.Name = "cboxArchSection1";
            this.cboxArchSection1.Size = new System.Drawing.Size(72, 20);
            this.cboxArchSection1.TabIndex = 43;
            this.cboxArchSection1.SelectedValueChanged += new System.EventHandler(this.cboxArchSection1_SelectedValueChanged);
            // 
            // pBoxArch
            // 
            this.pBoxArch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pBoxArch.Dock = System.Windows.Forms.DockStyle.Top;
            this.pBoxArch.Location = new System.Drawing.Point(3, 3);
            this.pBoxArch.Name = "pBoxArch";
            this.pBoxArch.Size = new System.Drawing.Size(347, 125);
            this.pBoxArch.TabIndex = 0;
            this.pBoxArch.TabStop = false;
            this.pBoxArch.Paint += new System.Windows.Forms.PaintEventHandler(this.pBoxArch_Paint);
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.groupBox1);
            this.tabPage2.Controls.Add(this.pictureBox2);
            this.tabPage2.Location = new System.Drawing.Point(4, 21);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(353, 451);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "吊杆";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label25);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Controls.Add(this.txtLassoSet);
            this.groupBox1.Controls.Add(this.dgvLassoSet);
            this.groupBox1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox1.Location = new System.Drawing.Point(3, 124);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(347, 324);
            this.groupBox1.TabIndex = 3;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "吊杆设置";
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label25.Location = new System.Drawing.Point(305, 26);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(11, 12);
            this.label25.TabIndex = 63;
            this.label25.Text = "m";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(44, 25);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(59, 12);
            this.label8.TabIndex = 6;
            this.label8.Text = "吊杆布置:";
            // 
            // txtLassoSet
            // 
            this.txtLassoSet.Location = new System.Drawing.Point(105, 20);
            this.txtLassoSet.Name = "txtLassoSet";
            this.txtLassoSet.Size = new System.Drawing.Size(198, 21);
            this.txtLassoSet.TabIndex = 5;
            this.txtLassoSet.Text = "5@7";
            this.txtLassoSet.TextChanged += new System.EventHandler(this.txtLassoSet_TextChanged);
            // 
            // dgvLassoSet
            // 
            this.dgvLassoSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvLassoSet.AllowDrop = true;
            this.dgvLassoSet.AllowUserToAddRows = false;
            this.dgvLassoSet.AllowUserToDeleteRows = false;
            this.dgvLassoSet.ColumnHeadersHeight = 20;
            this.dgvLassoSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvLassoSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Column1,
            this.Column2,
            this.Column3,
            this.Column4,
            this.Column9});
            this.dgvLassoSet.Location = new System.Drawing.Point(3, 47);
            this.dgvLassoSet.MultiSelect = false;
            this.dgvLassoSet.Name = "dgvLassoSet";
            this.dgvLassoSet.RowHeadersWidth = 4;
            this.dgvLassoSet.RowTemplate.Height = 20;
            this.dgvLassoSet.Size = new System.Drawing.Size(341, 274);
            this.dgvLassoSet.TabIndex = 2;
            this.dgvLassoSet.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoSet_CellValueChanged);
            this.dgvLassoSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvLassoSet_Scroll);
            this.dgvLassoSet.Leave += new System.EventHandler(this.dgvLassoSet_Leave);
            this.dgvLassoSet.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoSet_CellEndEdit);
            this.dgvLassoSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoSet_CellEnter);
            this.dgvLassoSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvLassoSet_ColumnWidthChanged);
            // 
            // Column1
            // 
            this.Column1.HeaderText = "编号";
            this.Column1.Name = "Column1";
            this.Column1.ReadOnly = true;
            this.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column1.Width = 35;
            // 
            // Column2
            // 
            this.Column2.HeaderText = "段数";
            this.Column2.Name = "Column2";
            this.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column2.Width = 35;
            // 
            // Column3
            // 
            this.Column3.HeaderText = "间距";
            this.Column3.Name = "Column3";
            this.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column3.Width = 70;
            // 
            // Column4
            // 
            this.Column4.HeaderText = "材料";
            this.Column4.Name = "Column4";
            this.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column4.Width = 80;
            // 
            // Column9
            // 
            this.Column9.HeaderText = "截面";
            this.Column9.Name = "Column9";
            this.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // pictureBox2
            // 
            this.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox2.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox2.Location = new System.Drawing.Point(3, 3);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(347, 118);
            this.pictureBox2.TabIndex = 1;
            this.pictureBox2.TabStop = false;
            this.pictureBox2.Paint += new System.Windows.Forms.PaintEventHandler(this.pictureBox2_Paint);
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.pictureBox1);
            this.tabPage3.Controls.Add(this.groupBox4);
            this.tabPage3.Location = new System.Drawing.Point(4, 21);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage3.Size = new System.Drawing.Size(353, 451);
            this.tabPage3.TabIndex = 5;
            this.tabPage3.Text = "立柱";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // pictureBox1
            // 
            this.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox1.Location = new System.Drawing.Point(3, 3);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(347, 118);
            this.pictureBox1.TabIndex = 6;
            this.pictureBox1.TabStop = false;
            this.pictureBox1.Paint += new System.Windows.Forms.PaintEventHandler(this.pictureBox1_Paint);
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.label26);
            this.groupBox4.Controls.Add(this.label9);
            this.groupBox4.Controls.Add(this.label2);
            this.groupBox4.Controls.Add(this.txtColumnSet);
            this.groupBox4.Controls.Add(this.dgvColumnSet);
            this.groupBox4.Controls.Add(this.txtColumnMaxUL);
            this.groupBox4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox4.Location = new System.Drawing.Point(3, 124);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(347, 324);
            this.groupBox4.TabIndex = 5;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "立柱设置";
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label26.Location = new System.Drawing.Point(305, 26);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(11, 12);
            this.label26.TabIndex = 63;
            this.label26.Text = "m";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(44, 25);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(59, 12);
            this.label9.TabIndex = 4;
            this.label9.Text = "立柱布置:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(73, 302);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(83, 12);
            this.label2.TabIndex = 8;
            this.label2.Text = "最大单元长度:";
            // 
            // txtColumnSet
            // 
            this.txtColumnSet.Location = new System.Drawing.Point(105, 20);
            this.txtColumnSet.Name = "txtColumnSet";
            this.txtColumnSet.Size = new System.Drawing.Size(198, 21);
            this.txtColumnSet.TabIndex = 3;
            this.txtColumnSet.TextChanged += new System.EventHandler(this.txtColumnSet_TextChanged);
            // 
            // dgvColumnSet
            // 
            this.dgvColumnSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvColumnSet.AllowDrop = true;
            this.dgvColumnSet.AllowUserToAddRows = false;
            this.dgvColumnSet.AllowUserToDeleteRows = false;
            this.dgvColumnSet.ColumnHeadersHeight = 20;
            this.dgvColumnSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvColumnSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn1,
            this.dataGridViewTextBoxColumn2,
            this.dataGridViewTextBoxColumn3,
            this.Column7,
            this.dataGridViewTextBoxColumn4,
            this.dataGridViewTextBoxColumn5});
            this.dgvColumnSet.Location = new System.Drawing.Point(3, 47);
            this.dgvColumnSet.MultiSelect = false;
            this.dgvColumnSet.Name = "dgvColumnSet";
            this.dgvColumnSet.RowHeadersWidth = 4;
            this.dgvColumnSet.RowTemplate.Height = 20;
            this.dgvColumnSet.Size = new System.Drawing.Size(341, 243);
            this.dgvColumnSet.TabIndex = 3;
            this.dgvColumnSet.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnSet_CellValueChanged);
            this.dgvColumnSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvColumnSet_Scroll);
            this.dgvColumnSet.Leave += new System.EventHandler(this.dgvColumnSet_Leave);
            this.dgvColumnSet.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnSet_CellEndEdit);
            this.dgvColumnSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnSet_CellEnter);
            this.dgvColumnSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvColumnSet_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.HeaderText = "编号";
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            this.dataGridViewTextBoxColumn1.ReadOnly = true;
            this.dataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn1.Width = 35;
            // 
            // dataGridViewTextBoxColumn2
            // 
            this.dataGridViewTextBoxColumn2.HeaderText = "段数";
            this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
            this.dataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn2.Width = 35;
            // 
            // dataGridViewTextBoxColumn3
            // 
            this.dataGridViewTextBoxColumn3.HeaderText = "间距";
            this.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3";
            this.dataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn3.Width = 40;
            // 
            // Column7
            // 
            this.Column7.HeaderText = "柱底桥面距";
            this.Column7.Name = "Column7";
            this.Column7.Width = 75;
            // 
            // dataGridViewTextBoxColumn4
            // 
            this.dataGridViewTextBoxColumn4.HeaderText = "材料";
            this.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4";
            this.dataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn4.Width = 60;
            // 
            // dataGridViewTextBoxColumn5
            // 
            this.dataGridViewTextBoxColumn5.HeaderText = "截面";
            this.dataGridViewTextBoxColumn5.Name = "dataGridViewTextBoxColumn5";
            this.dataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn5.Width = 70;
            // 
            // txtColumnMaxUL
            // 
            this.txtColumnMaxUL.Location = new System.Drawing.Point(158, 297);
            this.txtColumnMaxUL.Name = "txtColumnMaxUL";
            this.txtColumnMaxUL.Size = new System.Drawing.Size(100, 21);
            this.txtColumnMaxUL.TabIndex = 7;
            this.txtColumnMaxUL.Text = "5";
            // 
            // tabPage6
            // 
            this.tabPage6.Controls.Add(this.groupBox7);
            this.tabPage6.Controls.Add(this.pictureBox3);
            this.tabPage6.Controls.Add(this.groupBox2);
            this.tabPage6.Location = new System.Drawing.Point(4, 21);
            this.tabPage6.Name = "tabPage6";
            this.tabPage6.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage6.Size = new System.Drawing.Size(353, 451);
            this.tabPage6.TabIndex = 6;
            this.tabPage6.Text = "横系梁";
            this.tabPage6.UseVisualStyleBackColor = true;
            // 
            // groupBox7
            // 
            this.groupBox7.Controls.Add(this.dgvColumnCrossBeam);
            this.groupBox7.Location = new System.Drawing.Point(0, 131);
            this.groupBox7.Name = "groupBox7";
            this.groupBox7.Size = new System.Drawing.Size(353, 212);
            this.groupBox7.TabIndex = 79;
            this.groupBox7.TabStop = false;
            this.groupBox7.Text = "桥墩(立柱)间横系梁";
            // 
            // dgvColumnCrossBeam
            // 
            this.dgvColumnCrossBeam.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvColumnCrossBeam.AllowUserToAddRows = false;
            this.dgvColumnCrossBeam.AllowUserToDeleteRows = false;
            this.dgvColumnCrossBeam.ColumnHeadersHeight = 20;
            this.dgvColumnCrossBeam.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvColumnCrossBeam.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn10,
            this.dataGridViewTextBoxColumn11,
            this.dataGridViewTextBoxColumn15,
            this.Column5});
            this.dgvColumnCrossBeam.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvColumnCrossBeam.Location = new System.Drawing.Point(3, 17);
            this.dgvColumnCrossBeam.MultiSelect = false;
            this.dgvColumnCrossBeam.Name = "dgvColumnCrossBeam";
            this.dgvColumnCrossBeam.RowHeadersWidth = 4;
            this.dgvColumnCrossBeam.RowTemplate.Height = 20;
            this.dgvColumnCrossBeam.Size = new System.Drawing.Size(347, 192);
            this.dgvColumnCrossBeam.TabIndex = 19;
            this.dgvColumnCrossBeam.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnCrossBeam_CellValueChanged);
            this.dgvColumnCrossBeam.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvColumnCrossBeam_Scroll);
            this.dgvColumnCrossBeam.Leave += new System.EventHandler(this.dgvColumnCrossBeam_Leave);
            this.dgvColumnCrossBeam.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnCrossBeam_CellEndEdit);
            this.dgvColumnCrossBeam.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnCrossBeam_CellEnter);
            this.dgvColumnCrossBeam.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvColumnCrossBeam_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn10
            // 
            this.dataGridViewTextBoxColumn10.HeaderText = "编号";
            this.dataGridViewTextBoxColumn10.Name = "dataGridViewTextBoxColumn10";
            this.dataGridViewTextBoxColumn10.ReadOnly = true;
            this.dataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn10.Width = 40;
            // 
            // dataGridViewTextBoxColumn11
            // 
            this.dataGridViewTextBoxColumn11.HeaderText = "横系梁布置";
            this.dataGridViewTextBoxColumn11.Name = "dataGridViewTextBoxColumn11";
            this.dataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn11.Width = 120;
            // 
            // dataGridViewTextBoxColumn15
            // 
            this.dataGridViewTextBoxColumn15.HeaderText = "材料";
            this.dataGridViewTextBoxColumn15.Name = "dataGridViewTextBoxColumn15";
            this.dataGridViewTextBoxColumn15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn15.Width = 80;
            // 
            // Column5
            // 
            this.Column5.HeaderText = "截面";
            this.Column5.Name = "Column5";
            this.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column5.Width = 85;
            // 
            // pictureBox3
            // 
            this.pictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox3.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox3.Location = new System.Drawing.Point(3, 3);
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.Size = new System.Drawing.Size(347, 125);
            this.pictureBox3.TabIndex = 78;
            this.pictureBox3.TabStop = false;
            this.pictureBox3.Paint += new System.Windows.Forms.PaintEventHandler(this.pictureBox3_Paint);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.cboxArchCrossBeamSection);
            this.groupBox2.Controls.Add(this.cboxArchCrossBeamMaterial);
            this.groupBox2.Controls.Add(this.btnCrossBeamSection);
            this.groupBox2.Controls.Add(this.btnCrossBeamMaterial);
            this.groupBox2.Controls.Add(this.label40);
            this.groupBox2.Controls.Add(this.label39);
            this.groupBox2.Controls.Add(this.label38);
            this.groupBox2.Controls.Add(this.txtArchCrossBeamSet);
            this.groupBox2.Controls.Add(this.label33);
            this.groupBox2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox2.Location = new System.Drawing.Point(3, 346);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(347, 102);
            this.groupBox2.TabIndex = 77;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "拱间横系梁";
            // 
            // cboxArchCrossBeamSection
            // 
            this.cboxArchCrossBeamSection.FormattingEnabled = true;
            this.cboxArchCrossBeamSection.Location = new System.Drawing.Point(121, 44);
            this.cboxArchCrossBeamSection.Name = "cboxArchCrossBeamSection";
            this.cboxArchCrossBeamSection.Size = new System.Drawing.Size(86, 20);
            this.cboxArchCrossBeamSection.TabIndex = 38;
            this.cboxArchCrossBeamSection.SelectedValueChanged += new System.EventHandler(this.cboxArchCrossBeamSection_SelectedValueChanged);
            // 
            // cboxArchCrossBeamMaterial
            // 
            this.cboxArchCrossBeamMaterial.FormattingEnabled = true;
            this.cboxArchCrossBeamMaterial.Location = new System.Drawing.Point(121, 16);
            this.cboxArchCrossBeamMaterial.Name = "cboxArchCrossBeamMaterial";
            this.cboxArchCrossBeamMaterial.Size = new System.Drawing.Size(86, 20);
            this.cboxArchCrossBeamMaterial.TabIndex = 37;
            this.cboxArchCrossBeamMaterial.SelectedValueChanged += new System.EventHandler(this.cboxArchCrossBeamMaterial_SelectedValueChanged);
            // 
            // btnCrossBeamSection
            // 
            this.btnCrossBeamSection.Location = new System.Drawing.Point(213, 44);
            this.btnCrossBeamSection.Name = "btnCrossBeamSection";
            this.btnCrossBeamSection.Size = new System.Drawing.Size(34, 23);
            this.btnCrossBeamSection.TabIndex = 36;
            this.btnCrossBeamSection.Text = "...";
            this.btnCrossBeamSection.UseVisualStyleBackColor = true;
            this.btnCrossBeamSection.Click += new System.EventHandler(this.btnSectionSelect_Click);
            // 
            // btnCrossBeamMaterial
            // 
            this.btnCrossBeamMaterial.Location = new System.Drawing.Point(213, 15);
            this.btnCrossBeamMaterial.Name = "btnCrossBeamMaterial";
            this.btnCrossBeamMaterial.Size = new System.Drawing.Size(34, 23);
            this.btnCrossBeamMaterial.TabIndex = 36;
            this.btnCrossBeamMaterial.Text = "...";
            this.btnCrossBeamMaterial.UseVisualStyleBackColor = true;
            this.btnCrossBeamMaterial.Click += new System.EventHandler(this.btnMaterialSelect_Click);
            // 
            // label40
            // 
            this.label40.AutoSize = true;
            this.label40.Location = new System.Drawing.Point(60, 76);
            this.label40.Name = "label40";
            this.label40.Size = new System.Drawing.Size(59, 12);
            this.label40.TabIndex = 3;
            this.label40.Text = "系梁布置:";
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.Location = new System.Drawing.Point(84, 48);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(35, 12);
            this.label39.TabIndex = 2;
            this.label39.Text = "截面:";
            // 
            // label38
            // 
            this.label38.AutoSize = true;
            this.label38.Location = new System.Drawing.Point(83, 20);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(35, 12);
            this.label38.TabIndex = 2;
            this.label38.Text = "材料:";
            // 
            // txtArchCrossBeamSet
            // 
            this.txtArchCrossBeamSet.Location = new System.Drawing.Point(121, 72);
            this.txtArchCrossBeamSet.Name = "txtArchCrossBeamSet";
            this.txtArchCrossBeamSet.Size = new System.Drawing.Size(126, 21);
            this.txtArchCrossBeamSet.TabIndex = 0;
            this.txtArchCrossBeamSet.Text = "8,8";
            this.txtArchCrossBeamSet.TextChanged += new System.EventHandler(this.txtArchCrossBeamSet_TextChanged);
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label33.Location = new System.Drawing.Point(249, 78);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(11, 12);
            this.label33.TabIndex = 60;
            this.label33.Text = "m";
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.groupBox5);
            this.tabPage4.Controls.Add(this.groupBox6);
            this.tabPage4.Controls.Add(this.pictureBox4);
            this.tabPage4.Location = new System.Drawing.Point(4, 21);
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage4.Size = new System.Drawing.Size(353, 451);
            this.tabPage4.TabIndex = 3;
            this.tabPage4.Text = "盖梁";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.dgvColumnCoping);
            this.groupBox5.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox5.Location = new System.Drawing.Point(3, 285);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(347, 163);
            this.groupBox5.TabIndex = 4;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "立柱盖梁";
            // 
            // dgvColumnCoping
            // 
            this.dgvColumnCoping.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvColumnCoping.AllowUserToAddRows = false;
            this.dgvColumnCoping.AllowUserToDeleteRows = false;
            this.dgvColumnCoping.ColumnHeadersHeight = 20;
            this.dgvColumnCoping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvColumnCoping.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn6,
            this.dataGridViewTextBoxColumn7,
            this.dataGridViewTextBoxColumn8,
            this.dataGridViewTextBoxColumn9});
            this.dgvColumnCoping.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvColumnCoping.Location = new System.Drawing.Point(3, 17);
            this.dgvColumnCoping.MultiSelect = false;
            this.dgvColumnCoping.Name = "dgvColumnCoping";
            this.dgvColumnCoping.RowHeadersWidth = 4;
            this.dgvColumnCoping.RowTemplate.Height = 20;
            this.dgvColumnCoping.Size = new System.Drawing.Size(341, 143);
            this.dgvColumnCoping.TabIndex = 20;
            this.dgvColumnCoping.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnCoping_CellValueChanged);
            this.dgvColumnCoping.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvColumnCoping_Scroll);
            this.dgvColumnCoping.Leave += new System.EventHandler(this.dgvColumnCoping_Leave);
            this.dgvColumnCoping.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnCoping_CellEndEdit);
            this.dgvColumnCoping.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvColumnCoping_CellEnter);
            this.dgvColumnCoping.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvColumnCoping_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn6
            // 
            this.dataGridViewTextBoxColumn6.HeaderText = "编号";
            this.dataGridViewTextBoxColumn6.Name = "dataGridViewTextBoxColumn6";
            this.dataGridViewTextBoxColumn6.ReadOnly = true;
            this.dataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn6.Width = 60;
            // 
            // dataGridViewTextBoxColumn7
            // 
            this.dataGridViewTextBoxColumn7.HeaderText = "宽度";
            this.dataGridViewTextBoxColumn7.Name = "dataGridViewTextBoxColumn7";
            this.dataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn7.Width = 80;
            // 
            // dataGridViewTextBoxColumn8
            // 
            this.dataGridViewTextBoxColumn8.HeaderText = "材料";
            this.dataGridViewTextBoxColumn8.Name = "dataGridViewTextBoxColumn8";
            this.dataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn8.Width = 85;
            // 
            // dataGridViewTextBoxColumn9
            // 
            this.dataGridViewTextBoxColumn9.HeaderText = "截面";
            this.dataGridViewTextBoxColumn9.Name = "dataGridViewTextBoxColumn9";
            this.dataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn9.Width = 93;
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this.dgvLassoCoping);
            this.groupBox6.Location = new System.Drawing.Point(3, 124);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(347, 158);
            this.groupBox6.TabIndex = 3;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "吊杆盖梁";
            // 
            // dgvLassoCoping
            // 
            this.dgvLassoCoping.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvLassoCoping.AllowUserToAddRows = false;
            this.dgvLassoCoping.AllowUserToDeleteRows = false;
            this.dgvLassoCoping.ColumnHeadersHeight = 20;
            this.dgvLassoCoping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvLassoCoping.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn12,
            this.Column6,
            this.dataGridViewTextBoxColumn13,
            this.dataGridViewTextBoxColumn14});
            this.dgvLassoCoping.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvLassoCoping.Location = new System.Drawing.Point(3, 17);
            this.dgvLassoCoping.MultiSelect = false;
            this.dgvLassoCoping.Name = "dgvLassoCoping";
            this.dgvLassoCoping.RowHeadersWidth = 4;
            this.dgvLassoCoping.RowTemplate.Height = 20;
            this.dgvLassoCoping.Size = new System.Drawing.Size(341, 138);
            this.dgvLassoCoping.TabIndex = 20;
            this.dgvLassoCoping.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoCoping_CellValueChanged);
            this.dgvLassoCoping.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvLassoCoping_Scroll);
            this.dgvLassoCoping.Leave += new System.EventHandler(this.dgvLassoCoping_Leave);
            this.dgvLassoCoping.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoCoping_CellEndEdit);
            this.dgvLassoCoping.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoCoping_CellEnter);
            this.dgvLassoCoping.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvLassoCoping_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn12
            // 
            this.dataGridViewTextBoxColumn12.HeaderText = "编号";
            this.dataGridViewTextBoxColumn12.Name = "dataGridViewTextBoxColumn12";
            this.dataGridViewTextBoxColumn12.ReadOnly = true;
            this.dataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn12.Width = 60;
            // 
            // Column6
            // 
            this.Column6.HeaderText = "宽度";
            this.Column6.Name = "Column6";
            this.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column6.Width = 80;
            // 
            // dataGridViewTextBoxColumn13
            // 
            this.dataGridViewTextBoxColumn13.HeaderText = "材料";
            this.dataGridViewTextBoxColumn13.Name = "dataGridViewTextBoxColumn13";
            this.dataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn13.Width = 85;
            // 
            // dataGridViewTextBoxColumn14
            // 
            this.dataGridViewTextBoxColumn14.HeaderText = "截面";
            this.dataGridViewTextBoxColumn14.Name = "dataGridViewTextBoxColumn14";
            this.dataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn14.Width = 93;
            // 
            // pictureBox4
            // 
            this.pictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox4.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox4.Location = new System.Drawing.Point(3, 3);
            this.pictureBox4.Name = "pictureBox4";
            this.pictureBox4.Size = new System.Drawing.Size(347, 118);
            this.pictureBox4.TabIndex = 1;
            this.pictureBox4.TabStop = false;
            this.pictureBox4.Paint += new System.Windows.Forms.PaintEventHandler(this.pictureBox4_Paint);
            // 
            // tabPage5
            // 
            this.tabPage5.Controls.Add(this.groupBox8);
            this.tabPage5.Controls.Add(this.pictureBox5);
            this.tabPage5.Location = new System.Drawing.Point(4, 21);
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage5.Size = new System.Drawing.Size(353, 451);
            this.tabPage5.TabIndex = 4;
            this.tabPage5.Text = "桥面系";
            this.tabPage5.UseVisualStyleBackColor = true;
            // 
            // groupBox8
            // 
            this.groupBox8.Controls.Add(this.dgvDeckHoriSet);
            this.groupBox8.Controls.Add(this.label13);
            this.groupBox8.Controls.Add(this.label4);
            this.groupBox8.Controls.Add(this.txtDeckHoriCount);
            this.groupBox8.Controls.Add(this.txtDeckLength);
            this.groupBox8.Controls.Add(this.label19);
            this.groupBox8.Controls.Add(this.label20);
            this.groupBox8.Controls.Add(this.label21);
            this.groupBox8.Controls.Add(this.txtDeckHoriDis);
            this.groupBox8.Controls.Add(this.label32);
            this.groupBox8.Controls.Add(this.label29);
            this.groupBox8.Controls.Add(this.txtDeckStartPos);
            this.groupBox8.Controls.Add(this.label35);
            this.groupBox8.Controls.Add(this.label34);
            this.groupBox8.Controls.Add(this.label23);
            this.groupBox8.Controls.Add(this.btnDeckMaterial);
            this.groupBox8.Controls.Add(this.txtDeckMaxUL);
            this.groupBox8.Controls.Add(this.cboxDeckMaterial);
            this.groupBox8.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox8.Location = new System.Drawing.Point(3, 127);
            this.groupBox8.Name = "groupBox8";
            this.groupBox8.Size = new System.Drawing.Size(347, 321);
            this.groupBox8.TabIndex = 40;
            this.groupBox8.TabStop = false;
            this.groupBox8.Text = "桥面系";
            // 
            // dgvDeckHoriSet
            // 
            this.dgvDeckHoriSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvDeckHoriSet.AllowUserToAddRows = false;
            this.dgvDeckHoriSet.AllowUserToDeleteRows = false;
            this.dgvDeckHoriSet.ColumnHeadersHeight = 20;
            this.dgvDeckHoriSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvDeckHoriSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn16,
            this.Column8});
            this.dgvDeckHoriSet.Location = new System.Drawing.Point(6, 142);
            this.dgvDeckHoriSet.MultiSelect = false;
            this.dgvDeckHoriSet.Name = "dgvDeckHoriSet";
            this.dgvDeckHoriSet.RowHeadersWidth = 4;
            this.dgvDeckHoriSet.RowTemplate.Height = 20;
            this.dgvDeckHoriSet.Size = new System.Drawing.Size(335, 83);
            this.dgvDeckHoriSet.TabIndex = 55;
            this.dgvDeckHoriSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvDeckHoriSet_Scroll);
            this.dgvDeckHoriSet.Leave += new System.EventHandler(this.dgvDeckHoriSet_Leave);
            this.dgvDeckHoriSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvDeckHoriSet_CellEnter);
            this.dgvDeckHoriSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvDeckHoriSet_ColumnWidthChanged);
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(172, 110);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(59, 12);
            this.label13.TabIndex = 57;
            this.label13.Text = "横向间距:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(35, 69);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(35, 12);
            this.label4.TabIndex = 54;
            this.label4.Text = "长度:";
            // 
            // txtDeckHoriCount
            // 
            this.txtDeckHoriCount.Location = new System.Drawing.Point(72, 105);
            this.txtDeckHoriCount.Name = "txtDeckHoriCount";
            this.txtDeckHoriCount.Size = new System.Drawing.Size(57, 21);
            this.txtDeckHoriCount.TabIndex = 56;
            this.txtDeckHoriCount.Text = "1";
            this.txtDeckHoriCount.TextChanged += new System.EventHandler(this.txtDeckHoriCount_TextChanged);
            // 
            // txtDeckLength
            // 
            this.txtDeckLength.Location = new System.Drawing.Point(72, 64);
            this.txtDeckLength.Name = "txtDeckLength";
            this.txtDeckLength.Size = new System.Drawing.Size(57, 21);
            this.txtDeckLength.TabIndex = 53;
            this.txtDeckLength.Text = "45";
            this.txtDeckLength.TextChanged += new System.EventHandler(this.txtDeckLength_TextChanged);
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(11, 110);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(59, 12);
            this.label19.TabIndex = 57;
            this.label19.Text = "横向段数:";
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label20.Location = new System.Drawing.Point(292, 112);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(11, 12);
            this.label20.TabIndex = 51;
            this.label20.Text = "m";
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label21.Location = new System.Drawing.Point(131, 70);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(11, 12);
            this.label21.TabIndex = 51;
            this.label21.Text = "m";
            // 
            // txtDeckHoriDis
            // 
            this.txtDeckHoriDis.Location = new System.Drawing.Point(233, 106);
            this.txtDeckHoriDis.Name = "txtDeckHoriDis";
            this.txtDeckHoriDis.Size = new System.Drawing.Size(57, 21);
            this.txtDeckHoriDis.TabIndex = 56;
            this.txtDeckHoriDis.Text = "0";
            // 
            // label32
            // 
            this.label32.AutoSize = true;
            this.label32.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label32.Location = new System.Drawing.Point(131, 30);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(11, 12);
            this.label32.TabIndex = 51;
            this.label32.Text = "m";
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Location = new System.Drawing.Point(11, 29);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(59, 12);
            this.label29.TabIndex = 52;
            this.label29.Text = "起点桩号:";
            // 
            // txtDeckStartPos
            // 
            this.txtDeckStartPos.Location = new System.Drawing.Point(72, 24);
            this.txtDeckStartPos.Name = "txtDeckStartPos";
            this.txtDeckStartPos.Size = new System.Drawing.Size(57, 21);
            this.txtDeckStartPos.TabIndex = 50;
            this.txtDeckStartPos.Text = "0";
            this.txtDeckStartPos.TextChanged += new System.EventHandler(this.txtDeckStartPos_TextChanged);
            // 
            // label35
            // 
            this.label35.AutoSize = true;
            this.label35.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label35.Location = new System.Drawing.Point(298, 70);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(11, 12);
            this.label35.TabIndex = 33;
            this.label35.Text = "m";
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Location = new System.Drawing.Point(148, 68);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(83, 12);
            this.label34.TabIndex = 37;
            this.label34.Text = "最大单元长度:";
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new System.Drawing.Point(193, 30);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(35, 12);
            this.label23.TabIndex = 2;
            this.label23.Text = "材料:";
            // 
            // btnDeckMaterial
            // 
            this.btnDeckMaterial.Location = new System.Drawing.Point(302, 24);
            this.btnDeckMaterial.Name = "btnDeckMaterial";
            this.btnDeckMaterial.Size = new System.Drawing.Size(33, 23);
            this.btnDeckMaterial.TabIndex = 14;
            this.btnDeckMaterial.Text = "...";
            this.btnDeckMaterial.UseVisualStyleBackColor = true;
            this.btnDeckMaterial.Click += new System.EventHandler(this.btnDeckMaterial_Click);
            // 
            // txtDeckMaxUL
            // 
            this.txtDeckMaxUL.Location = new System.Drawing.Point(233, 64);
            this.txtDeckMaxUL.Name = "txtDeckMaxUL";
            this.txtDeckMaxUL.Size = new System.Drawing.Size(63, 21);
            this.txtDeckMaxUL.TabIndex = 35;
            this.txtDeckMaxUL.Text = "10";
            // 
            // cboxDeckMaterial
            // 
            this.cboxDeckMaterial.FormattingEnabled = true;
            this.cboxDeckMaterial.Location = new System.Drawing.Point(233, 26);
            this.cboxDeckMaterial.Name = "cboxDeckMaterial";
            this.cboxDeckMaterial.Size = new System.Drawing.Size(63, 20);
            this.cboxDeckMaterial.TabIndex = 9;
            this.cboxDeckMaterial.SelectedValueChanged += new System.EventHandler(this.cboxDeckMaterial_SelectedValueChanged);
            // 
            // pictureBox5
            // 
            this.pictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox5.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox5.Location = new System.Drawing.Point(3, 3);
            this.pictureBox5.Name = "pictureBox5";
            this.pictureBox5.Size = new System.Drawing.Size(347, 118);
            this.pictureBox5.TabIndex = 1;
            this.pictureBox5.TabStop = false;
            this.pictureBox5.Paint += new System.Windows.Forms.PaintEventHandler(this.pictureBox5_Paint);
            // 
            // btnConfirm
            // 
            this.btnConfirm.Location = new System.Drawing.Point(81, 482);
            this.btnConfirm.Name = "btnConfirm";
            this.btnConfirm.Size = new System.Drawing.Size(75, 23);
            this.btnConfirm.TabIndex = 1;
            this.btnConfirm.Text = "确定";
            this.btnConfirm.UseVisualStyleBackColor = true;
            this.btnConfirm.Click += new System.EventHandler(this.btnConfirm_Click);
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(204, 482);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "关闭";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // dataGridViewTextBoxColumn16
            // 
            this.dataGridViewTextBoxColumn16.HeaderText = "位置";
            this.dataGridViewTextBoxColumn16.Name = "dataGridViewTextBoxColumn16";
            this.dataGridViewTextBoxColumn16.ReadOnly = true;
            this.dataGridViewTextBoxColumn16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn16.Width = 105;
            // 
            // Column8
            // 
            this.Column8.HeaderText = "截面";
            this.Column8.Name = "Column8";
            this.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column8.Width = 205;
            // 
            // frmMidArchBrd
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ClientSize = new System.Drawing.Size(361, 511);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnConfirm);
            this.Controls.Add(this.tabControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmMidArchBrd";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "中承式拱桥";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMidArchBrd_KeyDown);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pBoxArch)).EndInit();
            this.tabPage2.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLassoSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.tabPage3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvColumnSet)).EndInit();
            this.tabPage6.ResumeLayout(false);
            this.groupBox7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvColumnCrossBeam)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.tabPage4.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvColumnCoping)).EndInit();
            this.groupBox6.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvLassoCoping)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).EndInit();
            this.tabPage5.ResumeLayout(false);
            this.groupBox8.ResumeLayout(false);
            this.groupBox8.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDeckHoriSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.TabPage tabPage5;
        private System.Windows.Forms.PictureBox pBoxArch;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.PictureBox pictureBox4;
        private System.Windows.Forms.PictureBox pictureBox5;
        private System.Windows.Forms.DataGridView dgvLassoSet;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.ComboBox cBoxAxisType;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtArchDistance;
        private System.Windows.Forms.ComboBox cboxArchMaterial;
        private System.Windows.Forms.Label label30;
        private System.Windows.Forms.Button btnMaterialSelect;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.TextBox txtShiGao;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.TextBox txtArchPieces;
        private System.Windows.Forms.Button btnSectionSelect;
        private System.Windows.Forms.TextBox txtArchMaxUL;
        private System.Windows.Forms.ComboBox cboxArchSection1;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.DataGridView dgvLassoCoping;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtColumnSet;
        private System.Windows.Forms.DataGridView dgvColumnSet;
        private System.Windows.Forms.TextBox txtColumnMaxUL;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txtLassoSet;
        private System.Windows.Forms.TextBox txtArchStartPos;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.TextBox txtArchSpan;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.TextBox txtDisBetArchAndDeck;
        private System.Windows.Forms.Button btnConfirm;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.DataGridView dgvColumnCoping;
        private System.Windows.Forms.TabPage tabPage6;
        private System.Windows.Forms.PictureBox pictureBox3;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.ComboBox cboxArchCrossBeamSection;
        private System.Windows.Forms.ComboBox cboxArchCrossBeamMaterial;
        private System.Windows.Forms.Button btnCrossBeamSection;
        private System.Windows.Forms.Button btnCrossBeamMaterial;
        private System.Windows.Forms.Label label40;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.TextBox txtArchCrossBeamSet;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.GroupBox groupBox7;
        private System.Windows.Forms.DataGridView dgvColumnCrossBeam;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column1;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column2;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column3;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column4;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column9;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn10;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn11;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn15;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column5;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn6;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn7;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn8;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn9;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn12;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column6;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn13;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn14;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column7;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn5;
        private System.Windows.Forms.GroupBox groupBox8;
        private System.Windows.Forms.DataGridView dgvDeckHoriSet;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtDeckHoriCount;
        private System.Windows.Forms.TextBox txtDeckLength;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.TextBox txtDeckHoriDis;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.TextBox txtDeckStartPos;
        private System.Windows.Forms.Label label35;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Button btnDeckMaterial;
        private System.Windows.Forms.TextBox txtDeckMaxUL;
        private System.Windows.Forms.ComboBox cboxDeckMaterial;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn16;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column8;
    }
}
