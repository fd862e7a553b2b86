namespace BRD
{
    partial class frmPierDesign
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPierDesign));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.lblErrorShow = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label27 = new System.Windows.Forms.Label();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnConfirm = new System.Windows.Forms.Button();
            this.btnSection = new System.Windows.Forms.Button();
            this.btnMaterial = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.label40 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label39 = new System.Windows.Forms.Label();
            this.label38 = new System.Windows.Forms.Label();
            this.cboxPierSection3 = new System.Windows.Forms.ComboBox();
            this.cboxPierSection2 = new System.Windows.Forms.ComboBox();
            this.cboxPierSection1 = new System.Windows.Forms.ComboBox();
            this.cboxPierMaterial = new System.Windows.Forms.ComboBox();
            this.txth2 = new System.Windows.Forms.TextBox();
            this.txth1 = new System.Windows.Forms.TextBox();
            this.pboxPierSet = new System.Windows.Forms.PictureBox();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pboxPierSet)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.lblErrorShow);
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.label27);
            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Controls.Add(this.btnConfirm);
            this.groupBox1.Controls.Add(this.btnSection);
            this.groupBox1.Controls.Add(this.btnMaterial);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.label40);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Controls.Add(this.label11);
            this.groupBox1.Controls.Add(this.label10);
            this.groupBox1.Controls.Add(this.label7);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.label39);
            this.groupBox1.Controls.Add(this.label38);
            this.groupBox1.Controls.Add(this.cboxPierSection3);
            this.groupBox1.Controls.Add(this.cboxPierSection2);
            this.groupBox1.Controls.Add(this.cboxPierSection1);
            this.groupBox1.Controls.Add(this.cboxPierMaterial);
            this.groupBox1.Controls.Add(this.txth2);
            this.groupBox1.Controls.Add(this.txth1);
            this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox1.Location = new System.Drawing.Point(458, 0);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(226, 448);
            this.groupBox1.TabIndex = 1;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "参数设置";
            // 
            // lblErrorShow
            // 
            this.lblErrorShow.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblErrorShow.Location = new System.Drawing.Point(3, 397);
            this.lblErrorShow.Name = "lblErrorShow";
            this.lblErrorShow.Size = new System.Drawing.Size(220, 48);
            this.lblErrorShow.TabIndex = 58;
            this.lblErrorShow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label5.Location = new System.Drawing.Point(174, 186);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(11, 12);
            this.label5.TabIndex = 57;
            this.label5.Text = "m";
            // 
            // label27
            // 
            this.label27.AutoSize = true;
            this.label27.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label27.Location = new System.Drawing.Point(174, 156);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(11, 12);
            this.label27.TabIndex = 57;
            this.label27.Text = "m";
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(126, 297);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(68, 29);
            this.btnCancel.TabIndex = 43;
            this.btnCancel.Text = "取消";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnConfirm
            // 
            this.btnConfirm.Location = new System.Drawing.Point(35, 297);
            this.btnConfirm.Name = "btnConfirm";
            this.btnConfirm.Size = new System.Drawing.Size(68, 29);
            this.btnConfirm.TabIndex = 43;
            this.btnConfirm.Text = "确定";
            this.btnConfirm.UseVisualStyleBackColor = true;
            this.btnConfirm.Click += new System.EventHandler(this.btnConfirm_Click);
            // 
            // btnSection
            // 
            this.btnSection.Location = new System.Drawing.Point(177, 87);
            this.btnSection.Name = "btnSection";
            this.btnSection.Size = new System.Drawing.Size(34, 23);
            this.btnSection.TabIndex = 43;
            this.btnSection.Text = "...";
            this.btnSection.UseVisualStyleBackColor = true;
            this.btnSection.Click += new System.EventHandler(this.btnSection_Click);
            // 
            // btnMaterial
            // 
            this.btnMaterial.Location = new System.Drawing.Point(177, 23);
            this.btnMaterial.Name = "btnMaterial";
            this.btnMaterial.Size = new System.Drawing.Size(34, 23);
            this.btnMaterial.TabIndex = 44;
            this.btnMaterial.Text = "...";
            this.btnMaterial.UseVisualStyleBackColor = true;
            this.btnMaterial.Click += new System.EventHandler(this.btnMaterial_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(37, 185);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(23, 12);
            this.label3.TabIndex = 42;
            this.label3.Text = "h2:";
            // 
            // label40
            // 
            this.label40.AutoSize = true;
            this.label40.Location = new System.Drawing.Point(37, 154);
            this.label40.Name = "label40";
            this.label40.Size = new System.Drawing.Size(23, 12);
            this.label40.TabIndex = 42;
            this.label40.Text = "h1:";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(156, 118);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(17, 12);
            this.label9.TabIndex = 41;
            this.label9.Text = "┘";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(156, 94);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(17, 12);
            this.label8.TabIndex = 41;
            this.label8.Text = "├";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(156, 106);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(17, 12);
            this.label11.TabIndex = 41;
            this.label11.Text = "│";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(156, 82);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(17, 12);
            this.label10.TabIndex = 41;
            this.label10.Text = "│";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(156, 70);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(17, 12);
            this.label7.TabIndex = 41;
            this.label7.Text = "┐";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(19, 119);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(41, 12);
            this.label2.TabIndex = 41;
            this.label2.Text = "截面3:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(19, 93);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(41, 12);
            this.label1.TabIndex = 41;
            this.label1.Text = "截面2:";
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.Location = new System.Drawing.Point(19, 67);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(41, 12);
            this.label39.TabIndex = 41;
            this.label39.Text = "截面1:";
            // 
            // label38
            // 
            this.label38.AutoSize = true;
            this.label38.Location = new System.Drawing.Point(25, 29);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(35, 12);
            this.label38.TabIndex = 40;
            this.label38.Text = "材料:";
            // 
            // cboxPierSection3
            // 
            this.cboxPierSection3.FormattingEnabled = true;
            this.cboxPierSection3.Location = new System.Drawing.Point(62, 115);
            this.cboxPierSection3.Name = "cboxPierSection3";
            this.cboxPierSection3.Size = new System.Drawing.Size(93, 20);
            this.cboxPierSection3.TabIndex = 38;
            this.cboxPierSection3.SelectedIndexChanged += new System.EventHandler(this.cboxPierSection3_SelectedIndexChanged);
            // 
            // cboxPierSection2
            // 
            this.cboxPierSection2.FormattingEnabled = true;
            this.cboxPierSection2.Location = new System.Drawing.Point(62, 89);
            this.cboxPierSection2.Name = "cboxPierSection2";
            this.cboxPierSection2.Size = new System.Drawing.Size(93, 20);
            this.cboxPierSection2.TabIndex = 38;
            this.cboxPierSection2.SelectedIndexChanged += new System.EventHandler(this.cboxPierSection2_SelectedIndexChanged);
            // 
            // cboxPierSection1
            // 
            this.cboxPierSection1.FormattingEnabled = true;
            this.cboxPierSection1.Location = new System.Drawing.Point(62, 63);
            this.cboxPierSection1.Name = "cboxPierSection1";
            this.cboxPierSection1.Size = new System.Drawing.Size(93, 20);
            this.cboxPierSection1.TabIndex = 38;
            this.cboxPierSection1.SelectedIndexChanged += new System.EventHandler(this.cboxPierSection1_SelectedIndexChanged);
            // 
            // cboxPierMaterial
            // 
            this.cboxPierMaterial.FormattingEnabled = true;
            this.cboxPierMaterial.Location = new System.Drawing.Point(62, 25);
            this.cboxPierMaterial.Name = "cboxPierMaterial";
            this.cboxPierMaterial.Size = new System.Drawing.Size(110, 20);
            this.cboxPierMaterial.TabIndex = 39;
            this.cboxPierMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxPierMaterial_SelectedIndexChanged);
            // 
            // txth2
            // 
            this.txth2.Location = new System.Drawing.Point(62, 180);
            this.txth2.Name = "txth2";
            this.txth2.Size = new System.Drawing.Size(110, 21);
            this.txth2.TabIndex = 37;
            this.txth2.Text = "0.5";
            // 
            // txth1
            // 
            this.txth1.Location = new System.Drawing.Point(62, 150);
            this.txth1.Name = "txth1";
            this.txth1.Size = new System.Drawing.Size(110, 21);
            this.txth1.TabIndex = 37;
            this.txth1.Text = "5";
            // 
            // pboxPierSet
            // 
            this.pboxPierSet.BackColor = System.Drawing.Color.White;
            this.pboxPierSet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxPierSet.Dock = System.Windows.Forms.DockStyle.Left;
            this.pboxPierSet.Image = ((System.Drawing.Image)(resources.GetObject("pboxPierSet.Image")));
            this.pboxPierSet.Location = new System.Drawing.Point(0, 0);
            this.pboxPierSet.Name = "pboxPierSet";
            this.pboxPierSet.Size = new System.Drawing.Size(458, 448);
            this.pboxPierSet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pboxPierSet.TabIndex = 0;
            this.pboxPierSet.TabStop = false;
            // 
            // frmPierDesign
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ClientSize = new System.Drawing.Size(684, 448);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.pboxPierSet);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPierDesign";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "桥墩设计";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmPierDesign_KeyDown);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pboxPierSet)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.PictureBox pboxPierSet;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button btnSection;
        private System.Windows.Forms.Button btnMaterial;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label40;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.ComboBox cboxPierSection2;
        private System.Windows.Forms.ComboBox cboxPierSection1;
        private System.Windows.Forms.ComboBox cboxPierMaterial;
        private System.Windows.Forms.TextBox txth2;
        private System.Windows.Forms.TextBox txth1;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnConfirm;
        private System.Windows.Forms.Label lblErrorShow;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cboxPierSection3;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label10;
    }
}
