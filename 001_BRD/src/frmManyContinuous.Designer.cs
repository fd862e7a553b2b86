namespace BRD
{
    partial class frmManyContinuous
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
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.txtSpanArrange = new System.Windows.Forms.TextBox();
            this.txtStartPos = new System.Windows.Forms.TextBox();
            this.txtMaxUL = new System.Windows.Forms.TextBox();
            this.txtHoriCount = new System.Windows.Forms.TextBox();
            this.txtHoriDis = new System.Windows.Forms.TextBox();
            this.dgvSpanSet = new System.Windows.Forms.DataGridView();
            this.colID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colSpan = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colMaterial = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.colSection = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.pboxBeam = new System.Windows.Forms.PictureBox();
            this.btnMaterial = new System.Windows.Forms.Button();
            this.btnSection = new System.Windows.Forms.Button();
            this.btnConfirm = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvSpanSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBeam)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Text = "连续梁参数";
            this.groupBox1.SetBounds(10, 10, 560, 115);
            this.groupBox1.Controls.Add(MakeLabel("跨径布置(m)", 10, 24));
            this.groupBox1.Controls.Add(MakeLabel("起点桩号(m)", 10, 52));
            this.groupBox1.Controls.Add(MakeLabel("最大单元长度(m)", 10, 80));
            this.groupBox1.Controls.Add(MakeLabel("横向段数", 300, 24));
            this.groupBox1.Controls.Add(MakeLabel("横向间距(m)", 300, 52));
            this.txtSpanArrange.SetBounds(130, 20, 150, 21);
            this.txtSpanArrange.Name = "txtSpanArrange";
            this.txtSpanArrange.Text = "20,30,20";
            this.txtSpanArrange.TextChanged += new System.EventHandler(this.txtSpanArrange_TextChanged);
            this.txtStartPos.SetBounds(130, 48, 150, 21);
            this.txtStartPos.Name = "txtStartPos";
            this.txtStartPos.Text = "0";
            this.txtMaxUL.SetBounds(130, 76, 150, 21);
            this.txtMaxUL.Name = "txtMaxUL";
            this.txtMaxUL.Text = "2";
            this.txtHoriCount.SetBounds(400, 20, 150, 21);
            this.txtHoriCount.Name = "txtHoriCount";
            this.txtHoriCount.Text = "1";
            this.txtHoriDis.SetBounds(400, 48, 150, 21);
            this.txtHoriDis.Name = "txtHoriDis";
            this.txtHoriDis.Text = "0";
            this.groupBox1.Controls.Add(this.txtSpanArrange);
            this.groupBox1.Controls.Add(this.txtStartPos);
            this.groupBox1.Controls.Add(this.txtMaxUL);
            this.groupBox1.Controls.Add(this.txtHoriCount);
            this.groupBox1.Controls.Add(this.txtHoriDis);
            // 
            // dgvSpanSet
            // 
            this.dgvSpanSet.AllowUserToAddRows = false;
            this.dgvSpanSet.AllowUserToDeleteRows = false;
            this.dgvSpanSet.RowHeadersWidth = 4;
            this.dgvSpanSet.SetBounds(10, 135, 560, 150);
            this.dgvSpanSet.Name = "dgvSpanSet";
            this.dgvSpanSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colID,
            this.colSpan,
            this.colMaterial,
            this.colSection});
            this.dgvSpanSet.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvSpanSet_CellValueChanged);
            this.colID.HeaderText = "编号";
            this.colID.ReadOnly = true;
            this.colSpan.HeaderText = "跨径(m)";
            this.colSpan.ReadOnly = true;
            this.colMaterial.HeaderText = "材料";
            this.colMaterial.Width = 180;
            this.colSection.HeaderText = "截面";
            this.colSection.Width = 180;
            // 
            // pboxBeam
            // 
            this.pboxBeam.SetBounds(10, 295, 560, 120);
            this.pboxBeam.BackColor = System.Drawing.Color.White;
            this.pboxBeam.Name = "pboxBeam";
            this.pboxBeam.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxBeam_Paint);
            // 
            // buttons
            // 
            this.btnMaterial.SetBounds(10, 425, 80, 25);
            this.btnMaterial.Text = "材料...";
            this.btnMaterial.Click += new System.EventHandler(this.btnMaterial_Click);
            this.btnSection.SetBounds(100, 425, 80, 25);
            this.btnSection.Text = "截面...";
            this.btnSection.Click += new System.EventHandler(this.btnSection_Click);
            this.btnConfirm.SetBounds(400, 425, 80, 25);
            this.btnConfirm.Text = "确定";
            this.btnConfirm.Name = "btnConfirm";
            this.btnConfirm.Click += new System.EventHandler(this.btnConfirm_Click);
            this.btnClose.SetBounds(490, 425, 80, 25);
            this.btnClose.Text = "关闭";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // frmManyContinuous
            // 
            this.ClientSize = new System.Drawing.Size(580, 460);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.dgvSpanSet);
            this.Controls.Add(this.pboxBeam);
            this.Controls.Add(this.btnMaterial);
            this.Controls.Add(this.btnSection);
            this.Controls.Add(this.btnConfirm);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmManyContinuous";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "连续梁桥";
            ((System.ComponentModel.ISupportInitialize)(this.dgvSpanSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBeam)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private static System.Windows.Forms.Label MakeLabel(string text, int x, int y)
        {
            System.Windows.Forms.Label label = new System.Windows.Forms.Label();
            label.Text = text;
            label.AutoSize = true;
            label.Location = new System.Drawing.Point(x, y);
            return label;
        }
        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox txtSpanArrange;
        private System.Windows.Forms.TextBox txtStartPos;
        private System.Windows.Forms.TextBox txtMaxUL;
        private System.Windows.Forms.TextBox txtHoriCount;
        private System.Windows.Forms.TextBox txtHoriDis;
        private System.Windows.Forms.DataGridView dgvSpanSet;
        private System.Windows.Forms.DataGridViewTextBoxColumn colID;
        private System.Windows.Forms.DataGridViewTextBoxColumn colSpan;
        private System.Windows.Forms.DataGridViewComboBoxColumn colMaterial;
        private System.Windows.Forms.DataGridViewComboBoxColumn colSection;
        private System.Windows.Forms.PictureBox pboxBeam;
        private System.Windows.Forms.Button btnMaterial;
        private System.Windows.Forms.Button btnSection;
        private System.Windows.Forms.Button btnConfirm;
        private System.Windows.Forms.Button btnClose;
    }
}
