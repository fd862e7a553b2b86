namespace BRD
{
    partial class frmMaterialAndSection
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
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabMaterial = new System.Windows.Forms.TabPage();
            this.tabSection = new System.Windows.Forms.TabPage();
            this.cboxStandardMaterial = new System.Windows.Forms.ComboBox();
            this.txtMaterialName = new System.Windows.Forms.TextBox();
            this.txtElasticModulus = new System.Windows.Forms.TextBox();
            this.txtBulkDensity = new System.Windows.Forms.TextBox();
            this.txtStandard = new System.Windows.Forms.TextBox();
            this.btnAddMaterial = new System.Windows.Forms.Button();
            this.btnDeleteMaterial = new System.Windows.Forms.Button();
            this.lboxMaterials = new System.Windows.Forms.ListBox();
            this.cboxSectionType = new System.Windows.Forms.ComboBox();
            this.txtSectionName = new System.Windows.Forms.TextBox();
            this.propertyGridSection = new System.Windows.Forms.PropertyGrid();
            this.pboxSection = new System.Windows.Forms.PictureBox();
            this.btnAddSection = new System.Windows.Forms.Button();
            this.btnDxfSection = new System.Windows.Forms.Button();
            this.btnDeleteSection = new System.Windows.Forms.Button();
            this.lboxSections = new System.Windows.Forms.ListBox();
            ((System.ComponentModel.ISupportInitialize)(this.pboxSection)).BeginInit();
            this.tabControl.SuspendLayout();
            this.tabMaterial.SuspendLayout();
            this.tabSection.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.tabMaterial);
            this.tabControl.Controls.Add(this.tabSection);
            this.tabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl.Name = "tabControl";
            // 
            // tabMaterial
            // 
            this.tabMaterial.Text = "材料";
            this.tabMaterial.Name = "tabMaterial";
            this.tabMaterial.Controls.Add(MakeLabel("常用材料", 10, 14));
            this.tabMaterial.Controls.Add(MakeLabel("名称", 10, 44));
            this.tabMaterial.Controls.Add(MakeLabel("弹性模量(kN/m2)", 10, 74));
            this.tabMaterial.Controls.Add(MakeLabel("容重(kN/m3)", 10, 104));
            this.tabMaterial.Controls.Add(MakeLabel("规范", 10, 134));
            this.cboxStandardMaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboxStandardMaterial.SetBounds(120, 10, 150, 21);
            this.cboxStandardMaterial.Name = "cboxStandardMaterial";
            this.cboxStandardMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxStandardMaterial_SelectedIndexChanged);
            this.txtMaterialName.SetBounds(120, 40, 150, 21);
            this.txtMaterialName.Name = "txtMaterialName";
            this.txtElasticModulus.SetBounds(120, 70, 150, 21);
            this.txtElasticModulus.Name = "txtElasticModulus";
            this.txtBulkDensity.SetBounds(120, 100, 150, 21);
            this.txtBulkDensity.Name = "txtBulkDensity";
            this.txtStandard.SetBounds(120, 130, 150, 21);
            this.txtStandard.Name = "txtStandard";
            this.btnAddMaterial.SetBounds(120, 165, 70, 25);
            this.btnAddMaterial.Text = "添加";
            this.btnAddMaterial.Name = "btnAddMaterial";
            this.btnAddMaterial.Click += new System.EventHandler(this.btnAddMaterial_Click);
            this.btnDeleteMaterial.SetBounds(200, 165, 70, 25);
            this.btnDeleteMaterial.Text = "删除";
            this.btnDeleteMaterial.Name = "btnDeleteMaterial";
            this.btnDeleteMaterial.Click += new System.EventHandler(this.btnDeleteMaterial_Click);
            this.lboxMaterials.SetBounds(290, 10, 330, 380);
            this.lboxMaterials.Name = "lboxMaterials";
            this.tabMaterial.Controls.Add(this.cboxStandardMaterial);
            this.tabMaterial.Controls.Add(this.txtMaterialName);
            this.tabMaterial.Controls.Add(this.txtElasticModulus);
            this.tabMaterial.Controls.Add(this.txtBulkDensity);
            this.tabMaterial.Controls.Add(this.txtStandard);
            this.tabMaterial.Controls.Add(this.btnAddMaterial);
            this.tabMaterial.Controls.Add(this.btnDeleteMaterial);
            this.tabMaterial.Controls.Add(this.lboxMaterials);
            // 
            // tabSection
            // 
            this.tabSection.Text = "截面";
            this.tabSection.Name = "tabSection";
            this.tabSection.Controls.Add(MakeLabel("截面类型", 10, 14));
            this.tabSection.Controls.Add(MakeLabel("名称", 10, 44));
            this.cboxSectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboxSectionType.SetBounds(80, 10, 120, 21);
            this.cboxSectionType.Name = "cboxSectionType";
            this.cboxSectionType.SelectedIndexChanged += new System.EventHandler(this.cboxSectionType_SelectedIndexChanged);
            this.txtSectionName.SetBounds(80, 40, 120, 21);
            this.txtSectionName.Name = "txtSectionName";
            this.propertyGridSection.SetBounds(10, 70, 190, 220);
            this.propertyGridSection.ToolbarVisible = false;
            this.propertyGridSection.HelpVisible = false;
            this.propertyGridSection.Name = "propertyGridSection";
            this.propertyGridSection.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propertyGridSection_PropertyValueChanged);
            this.btnAddSection.SetBounds(10, 300, 60, 25);
            this.btnAddSection.Text = "添加";
            this.btnAddSection.Name = "btnAddSection";
            this.btnAddSection.Click += new System.EventHandler(this.btnAddSection_Click);
            this.btnDxfSection.SetBounds(75, 300, 60, 25);
            this.btnDxfSection.Text = "DXF...";
            this.btnDxfSection.Name = "btnDxfSection";
            this.btnDxfSection.Click += new System.EventHandler(this.btnDxfSection_Click);
            this.btnDeleteSection.SetBounds(140, 300, 60, 25);
            this.btnDeleteSection.Text = "删除";
            this.btnDeleteSection.Name = "btnDeleteSection";
            this.btnDeleteSection.Click += new System.EventHandler(this.btnDeleteSection_Click);
            this.pboxSection.SetBounds(210, 10, 410, 230);
            this.pboxSection.BackColor = System.Drawing.Color.White;
            this.pboxSection.Name = "pboxSection";
            this.pboxSection.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxSection_Paint);
            this.lboxSections.SetBounds(210, 250, 410, 140);
            this.lboxSections.Name = "lboxSections";
            this.tabSection.Controls.Add(this.cboxSectionType);
            this.tabSection.Controls.Add(this.txtSectionName);
            this.tabSection.Controls.Add(this.propertyGridSection);
            this.tabSection.Controls.Add(this.btnAddSection);
            this.tabSection.Controls.Add(this.btnDxfSection);
            this.tabSection.Controls.Add(this.btnDeleteSection);
            this.tabSection.Controls.Add(this.pboxSection);
            this.tabSection.Controls.Add(this.lboxSections);
            // 
            // frmMaterialAndSection
            // 
            this.ClientSize = new System.Drawing.Size(640, 430);
            this.Controls.Add(this.tabControl);
            this.Name = "frmMaterialAndSection";
            this.Text = "材料与截面库";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            ((System.ComponentModel.ISupportInitialize)(this.pboxSection)).EndInit();
            this.tabMaterial.ResumeLayout(false);
            this.tabSection.ResumeLayout(false);
            this.tabControl.ResumeLayout(false);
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

        private System.Windows.Forms.TabControl tabControl;
        private System.Windows.Forms.TabPage tabMaterial;
        private System.Windows.Forms.TabPage tabSection;
        private System.Windows.Forms.ComboBox cboxStandardMaterial;
        private System.Windows.Forms.TextBox txtMaterialName;
        private System.Windows.Forms.TextBox txtElasticModulus;
        private System.Windows.Forms.TextBox txtBulkDensity;
        private System.Windows.Forms.TextBox txtStandard;
        private System.Windows.Forms.Button btnAddMaterial;
        private System.Windows.Forms.Button btnDeleteMaterial;
        private System.Windows.Forms.ListBox lboxMaterials;
        private System.Windows.Forms.ComboBox cboxSectionType;
        private System.Windows.Forms.TextBox txtSectionName;
        private System.Windows.Forms.PropertyGrid propertyGridSection;
        private System.Windows.Forms.PictureBox pboxSection;
        private System.Windows.Forms.Button btnAddSection;
        private System.Windows.Forms.Button btnDxfSection;
        private System.Windows.Forms.Button btnDeleteSection;
        private System.Windows.Forms.ListBox lboxSections;
    }
}
