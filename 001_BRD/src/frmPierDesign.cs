/*
 * Edits one row of a pier grid. The constructor fills h1, h2, the material and the three sections
 * from the row's cell values and Tags. It then offers choices from the lists held by the shared
 * material-and-section form. Confirm checks the inputs and fills SelectedSections. It then hands
 * this form and the row index to every one of the three arch forms that is open, and those forms
 * read the chosen values back. The static frmPD points to the most recently built instance.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Xml.Serialization;

namespace BRD
{
    public partial class frmPierDesign : Form
    {
        private List<Material> materialList;
        private List<Section> sectionList;
        private Section section1;
        private Section section2;
        private Section section3;
        public List<Section> SelectedSections;

        public frmMaterialAndSection fmas;
        public Material SelectedMaterial;

        public static frmPierDesign frmPD;
        public float H1, H2;
        int rowIndex;

        public frmPierDesign(DataGridViewRow dgvr)
        {
            InitializeComponent();
            this.HelpButton = true;
            this.HelpButtonClicked += new System.ComponentModel.CancelEventHandler(this.frm_HelpButtonClicked);
            fmas = BrModel.brm.frmMS;
            frmPD = this;
            // The row index is kept so that the arch forms can refresh the same row on confirm.
            rowIndex = dgvr.Index;
            if (dgvr.Cells[1].Value != null) txth1.Text = dgvr.Cells[1].Value.ToString();
            if (dgvr.Cells[2].Value != null) txth2.Text = dgvr.Cells[2].Value.ToString();
            // Cell 3 holds the Material in its Tag and cell 4 holds the section list, which needs
            // at least three entries.
            if (dgvr.Cells[3].Tag != null && dgvr.Cells[4].Tag != null)
            {
                SelectedMaterial = (dgvr.Cells[3].Tag as Material);
                SelectedSections = dgvr.Cells[4].Tag as List<Section>;
                section1=SelectedSections[0];
                section2 = SelectedSections[1];
                section3 = SelectedSections[2];
                cboxPierMaterial.Text= SelectedMaterial.GetID_Name();
                cboxPierSection1.Text = section1.GetID_Name();
                cboxPierSection2.Text = section2.GetID_Name();
                cboxPierSection3.Text = section3.GetID_Name();
            }

            // The preloaded list is replaced with an empty one. Only section1 to section3 carry
            // the old choice, and Confirm fills this new list.
            SelectedSections = new List<Section>();
            cBoxItemsReLoad();
        }

        public void cBoxItemsReLoad()
        {
            // These are references to the shared form's lists, read at reload time. Item i in each
            // combo box is element i of these lists.
            materialList = fmas.SelectedMaterials;
            sectionList = fmas.SelectedSections;

            cboxPierMaterial.Items.Clear();
            cboxPierSection1.Items.Clear();
            cboxPierSection2.Items.Clear();
            cboxPierSection3.Items.Clear();

            if (materialList != null)
            {
                foreach (Material m in materialList)
                {
                    cboxPierMaterial.Items.Add(m.GetID_Name());
                }
            }

            if (sectionList != null)
            {
                foreach (Section s in sectionList)
                {
                    cboxPierSection1.Items.Add(s.GetID_Name());
                    cboxPierSection2.Items.Add(s.GetID_Name());
                    cboxPierSection3.Items.Add(s.GetID_Name());
                }
            }
        }

        private void cboxPierSection1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxPierSection1.SelectedIndex == -1) return;
            // Because the items follow sectionList's order, the selected index reads the Section
            // directly. A cleared selection (-1) keeps the previous one.
            section1 = sectionList[cboxPierSection1.SelectedIndex];
        }

        private void cboxPierSection2_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxPierSection2.SelectedIndex == -1) return;
            section2 = sectionList[cboxPierSection2.SelectedIndex];
        }

        private void cboxPierMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxPierMaterial.SelectedIndex == -1) return;
            SelectedMaterial = materialList[cboxPierMaterial.SelectedIndex];
        }

        private void cboxPierSection3_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxPierSection3.SelectedIndex == -1) return;
            section3 = sectionList[cboxPierSection3.SelectedIndex];
        }

        private void btnConfirm_Click(object sender, EventArgs e)
        {
            // The checks run in this order and stop at the first failure, which is shown in the
            // label while the form stays open.
            if (this.section1 == null || this.section2 == null || this.section3 == null)
            {
                lblErrorShow.Text = "未定义截面!"; return;
            }
            if (this.SelectedMaterial == null)
            {
                lblErrorShow.Text = "未定义材料!"; return;
            }
            // Every section must have the same runtime type. For example, two sections of one type
            // and one of another are rejected.
            if (this.section1.GetType() != this.section2.GetType() || this.section1.GetType() != this.section3.GetType())
            {
                lblErrorShow.Text = "必须是同类型的截面!"; return;
            }
            // A value such as "0", "-1" or "abc" fails here, and h2 is not checked.
            if (!float.TryParse(txth1.Text, out H1) || H1 <= 0)
            {
                lblErrorShow.Text = "h1必须是正数!"; return;
            }
            if (!float.TryParse(txth2.Text, out H2) || H2 <= 0)
            {
                lblErrorShow.Text = "h2必须是正数!"; return;
            }
            // The list is filled before the arch forms are called so they can read all three
            // sections.
            SelectedSections.Add(this.section1);
            SelectedSections.Add(this.section2);
            SelectedSections.Add(this.section3);
            // Each open arch form is updated, so more than one grid can be refreshed from one
            // confirm.
            if (frmManyUpArchs.frmMUA != null && !frmManyUpArchs.frmMUA.IsDisposed)
            {
                frmManyUpArchs.frmMUA.DgvPierSetRowRefresh(this, rowIndex);
            }
            if (frmManyDownArchs.frmMDA != null && !frmManyDownArchs.frmMDA.IsDisposed)
            {
                frmManyDownArchs.frmMDA.DgvPierSetRowRefresh(this, rowIndex);
            }
            if (frmManyMidArchs.frmMMA != null && !frmManyMidArchs.frmMMA.IsDisposed)
            {
                frmManyMidArchs.frmMMA.DgvPierSetRowRefresh(this, rowIndex);
            }
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnMaterial_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("M");
        }

        private void btnSection_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("S");
        }

        private void frmPierDesign_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.F1)
            {
                // F1 reaches this handler before a focused control because the form previews key
                // events. It opens the same help file and keyword as the help button.
                string helpPath = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, helpPath, HelpNavigator.KeywordIndex, "桥墩设计");
            }
        }

        // 帮助
        private void frm_HelpButtonClicked(object sender, EventArgs e)
        {
            string helpPath = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
            Help.ShowHelp(this, helpPath, HelpNavigator.KeywordIndex, "桥墩设计");
        }
    }
}
