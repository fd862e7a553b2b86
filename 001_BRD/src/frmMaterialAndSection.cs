using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 材料与截面库。设计窗口的“...”项和“材料/截面”按钮用 TabPageSelectedShow 打开它；
    /// 库中的 SelectedMaterials / SelectedSections 就是设计窗口下拉框的内容，关闭后各窗口重新装载下拉框。
    /// </summary>
    public partial class frmMaterialAndSection : Form
    {
        public static frmMaterialAndSection frmMS;

        public List<Material> SelectedMaterials = new List<Material>();
        public List<Section> SelectedSections = new List<Section>();
        public int materialDeleteCount = 0;
        public int sectionDeleteCount = 0;

        private int nextMaterialID = 1;
        private int nextSectionID = 1;

        /// <summary>
        /// 常用材料：名称、弹性模量(kN/m2)、容重(kN/m3)、规范
        /// </summary>
        private static readonly Material[] standardMaterials = new Material[]
        {
            new Material(3.00e7f, 25f, "C30", "JTG D62-2004"),
            new Material(3.25e7f, 25f, "C40", "JTG D62-2004"),
            new Material(3.45e7f, 26f, "C50", "JTG D62-2004"),
            new Material(2.06e8f, 78.5f, "Q235", "JTJ 025-86"),
            new Material(2.06e8f, 78.5f, "Q345", "JTJ 025-86"),
        };

        /// <summary>
        /// 参数化截面：下拉框文字与构造
        /// </summary>
        private static readonly KeyValuePair<string, Func<Section>>[] sectionTypes = new KeyValuePair<string, Func<Section>>[]
        {
            new KeyValuePair<string, Func<Section>>("矩形", () => new OthSectionRectAngle()),
            new KeyValuePair<string, Func<Section>>("环", () => new OthSectionRing()),
            new KeyValuePair<string, Func<Section>>("单箱单室1", () => new BoxSection1_1A()),
            new KeyValuePair<string, Func<Section>>("单箱单室2", () => new BoxSection1_1B()),
            new KeyValuePair<string, Func<Section>>("单箱单室3", () => new BoxSection1_1C()),
            new KeyValuePair<string, Func<Section>>("单箱双室", () => new BoxSection1_2A()),
            new KeyValuePair<string, Func<Section>>("单箱三室", () => new BoxSection1_3A()),
            new KeyValuePair<string, Func<Section>>("T型1", () => new ClTSection()),
            new KeyValuePair<string, Func<Section>>("T型2", () => new ClTSection_Hoof()),
            new KeyValuePair<string, Func<Section>>("双T型", () => new ClTSection_TT()),
            new KeyValuePair<string, Func<Section>>("空心板2", () => new HolSectionB()),
            new KeyValuePair<string, Func<Section>>("空心板3", () => new HolSectionC()),
            new KeyValuePair<string, Func<Section>>("空心板4", () => new HolSectionD()),
            new KeyValuePair<string, Func<Section>>("空心板5", () => new HolSectionE()),
        };

        private Section editSection;

        public frmMaterialAndSection()
        {
            InitializeComponent();
            frmMS = this;
            foreach (Material m in standardMaterials) cboxStandardMaterial.Items.Add(m.Name);
            foreach (var t in sectionTypes) cboxSectionType.Items.Add(t.Key);
            cboxStandardMaterial.SelectedIndex = 0;
            cboxSectionType.SelectedIndex = 0;
        }

        /// <summary>
        /// "M" 打开材料页，"S" 打开截面页；关闭后已打开的设计窗口重新装载下拉框。
        /// </summary>
        public void TabPageSelectedShow(string page)
        {
            tabControl.SelectedTab = page == "M" ? tabMaterial : tabSection;
            if (!Visible) ShowDialog();
            foreach (Form f in Application.OpenForms)
            {
                if (f is BasicForm) ((BasicForm)f).cBoxItemsReLoad();
                else if (f is frmPierDesign) ((frmPierDesign)f).cBoxItemsReLoad();
            }
        }

        #region 材料
        private void cboxStandardMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            Material m = standardMaterials[cboxStandardMaterial.SelectedIndex];
            txtMaterialName.Text = m.Name;
            txtElasticModulus.Text = m.ElasticModulus.ToString();
            txtBulkDensity.Text = m.BulkDensity.ToString();
            txtStandard.Text = m.Standard;
        }

        private void btnAddMaterial_Click(object sender, EventArgs e)
        {
            float modulus, density;
            if (!float.TryParse(txtElasticModulus.Text, out modulus) || !(modulus > 0)
                || !float.TryParse(txtBulkDensity.Text, out density) || !(density > 0))
            {
                MessageBox.Show("弹性模量和容重必须为正数!", "提示窗口", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            AddMaterial(new Material(modulus, density, txtMaterialName.Text, txtStandard.Text));
        }

        public void AddMaterial(Material material)
        {
            material.MaterialID = nextMaterialID++;
            SelectedMaterials.Add(material);
            lboxMaterials.Items.Add(material.GetID_Name() + "  E=" + material.ElasticModulus + "  γ=" + material.BulkDensity);
        }

        private void btnDeleteMaterial_Click(object sender, EventArgs e)
        {
            int i = lboxMaterials.SelectedIndex;
            if (i < 0) return;
            SelectedMaterials.RemoveAt(i);
            lboxMaterials.Items.RemoveAt(i);
            materialDeleteCount++;
        }
        #endregion

        #region 截面
        private void cboxSectionType_SelectedIndexChanged(object sender, EventArgs e)
        {
            editSection = sectionTypes[cboxSectionType.SelectedIndex].Value();
            editSection.Name = sectionTypes[cboxSectionType.SelectedIndex].Key;
            txtSectionName.Text = editSection.Name;
            propertyGridSection.SelectedObject = editSection;
            pboxSection.Invalidate();
        }

        private void propertyGridSection_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            pboxSection.Invalidate();
        }

        private void btnAddSection_Click(object sender, EventArgs e)
        {
            Section section = editSection.Clone();
            section.Name = txtSectionName.Text;
            AddSection(section);
        }

        public void AddSection(Section section)
        {
            section.GetRingList();
            section.SectionID = nextSectionID++;
            SelectedSections.Add(section);
            lboxSections.Items.Add(section.GetID_Name() + "  " + section.GetSectionType());
        }

        private void btnDeleteSection_Click(object sender, EventArgs e)
        {
            int i = lboxSections.SelectedIndex;
            if (i < 0) return;
            SelectedSections.RemoveAt(i);
            lboxSections.Items.RemoveAt(i);
            sectionDeleteCount++;
        }

        /// <summary>
        /// 从 DXF 文件读入截面轮廓（外环在前，内环在后）
        /// </summary>
        private void btnDxfSection_Click(object sender, EventArgs e)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            ofd.Filter = "DXF文件(*.dxf)|*.dxf";
            if (ofd.ShowDialog() != DialogResult.OK) return;
            try
            {
                using (TextReader reader = new StreamReader(ofd.FileName))
                {
                    editSection = new DXFSection(reader, Path.GetFileNameWithoutExtension(ofd.FileName));
                }
                txtSectionName.Text = editSection.Name;
                propertyGridSection.SelectedObject = editSection;
                pboxSection.Invalidate();
            }
            catch (Exception ex)
            {
                MessageBox.Show("DXF文件读取失败：" + ex.Message, "提示窗口", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 截面预览：各环按同一比例画在框内
        /// </summary>
        private void pboxSection_Paint(object sender, PaintEventArgs e)
        {
            if (editSection == null) return;
            editSection.GetRingList();
            List<Edge> edges = new List<Edge>();
            foreach (List<Point3D> ring in editSection.ringPtList)
            {
                for (int i = 0; i < ring.Count; i++) edges.Add(new Edge(ring[i], ring[(i + 1) % ring.Count]));
            }
            if (edges.Count == 0) return;
            PboxGraph graph = new PboxGraph(new Rectangle(0, 0, pboxSection.Width, pboxSection.Height), true);
            graph.GetDrawingEdge(edges);
            foreach (Edge edge in edges) graph.DrawLine(e.Graphics, edge, true);
        }
        #endregion
    }
}
