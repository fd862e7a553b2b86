using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 连续梁桥：输入跨径布置，逐跨选择材料和截面（来自材料截面库），确定后生成 _writeBLTData.BLTD，IsOK 为真。
    /// 桥梁荷载试验分析系统的“梁桥”命令以模态方式打开它。表格最后一行“1～n”为汇总行，修改它即修改所有行。
    /// </summary>
    public partial class frmManyContinuous : Form
    {
        public bool IsOK = false;
        public WriteBLTData _writeBLTData;
        public ContinuousInputData inputData;
        public frmMaterialAndSection fmas;

        public frmManyContinuous()
        {
            InitializeComponent();
            fmas = frmMaterialAndSection.frmMS ?? new frmMaterialAndSection();
            cBoxItemsReLoad();
            RefreshGrid();
        }

        public void cBoxItemsReLoad()
        {
            colMaterial.Items.Clear();
            colSection.Items.Clear();
            foreach (Material m in fmas.SelectedMaterials) colMaterial.Items.Add(m.GetID_Name());
            foreach (Section s in fmas.SelectedSections) colSection.Items.Add(s.GetID_Name());
        }

        private static List<float> SafeValues(string text)
        {
            try { return OrganizeComponent.GetValueFromStr(text); }
            catch (Exception) { return new List<float>(); }
        }

        /// <summary>
        /// 每跨一行，外加汇总行
        /// </summary>
        private void RefreshGrid()
        {
            List<float> spans = SafeValues(txtSpanArrange.Text);
            dgvSpanSet.Rows.Clear();
            if (spans.Count == 0) return;
            for (int i = 0; i < spans.Count; i++) dgvSpanSet.Rows.Add((i + 1).ToString(), spans[i].ToString());
            dgvSpanSet.Rows.Add("1～" + spans.Count, "");
            pboxBeam.Invalidate();
        }

        private void txtSpanArrange_TextChanged(object sender, EventArgs e)
        {
            RefreshGrid();
        }

        private void dgvSpanSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 2) return;
            DataGridViewCell cell = dgvSpanSet.Rows[e.RowIndex].Cells[e.ColumnIndex];
            string value = Convert.ToString(cell.Value);
            cell.Tag = e.ColumnIndex == 2
                ? (object)fmas.SelectedMaterials.Find(m => m.GetID_Name() == value)
                : fmas.SelectedSections.Find(s => s.GetID_Name() == value);
            if (e.RowIndex == dgvSpanSet.Rows.Count - 1)
            {
                for (int i = 0; i < dgvSpanSet.Rows.Count - 1; i++)
                {
                    dgvSpanSet.Rows[i].Cells[e.ColumnIndex].Value = cell.Value;
                    dgvSpanSet.Rows[i].Cells[e.ColumnIndex].Tag = cell.Tag;
                }
            }
        }

        /// <summary>
        /// 检查输入并生成梁桥数据；返回错误信息，空串表示成功。
        /// </summary>
        internal string BuildBLTData()
        {
            inputData = new ContinuousInputData(txtSpanArrange.Text, txtStartPos.Text, txtMaxUL.Text, txtHoriCount.Text, txtHoriDis.Text,
                fmas.SelectedMaterials, fmas.SelectedSections, dgvSpanSet);
            if (inputData.ErrorStr != "") return inputData.ErrorStr;
            List<float> spans = OrganizeComponent.GetValueFromStr(txtSpanArrange.Text);
            List<Material> materials = new List<Material>();
            List<Section> sections = new List<Section>();
            for (int i = 0; i < spans.Count; i++)
            {
                string m = Convert.ToString(dgvSpanSet.Rows[i].Cells[2].Value);
                string s = Convert.ToString(dgvSpanSet.Rows[i].Cells[3].Value);
                materials.Add(fmas.SelectedMaterials.Find(x => x.GetID_Name() == m));
                sections.Add(fmas.SelectedSections.Find(x => x.GetID_Name() == s));
                if (materials[i] == null || sections[i] == null) return "第" + (i + 1) + "跨的材料或截面不在材料截面库中!";
            }
            try
            {
                _writeBLTData = new WriteBLTData(spans, Convert.ToSingle(txtStartPos.Text), materials, sections,
                    Convert.ToSingle(txtMaxUL.Text), Convert.ToInt32(txtHoriCount.Text), Convert.ToSingle(txtHoriDis.Text));
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
            return "";
        }

        private void btnConfirm_Click(object sender, EventArgs e)
        {
            string error = BuildBLTData();
            if (error != "")
            {
                MessageBox.Show(error, "提示窗口", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            IsOK = true;
            Close();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnMaterial_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("M");
            cBoxItemsReLoad();
        }

        private void btnSection_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("S");
            cBoxItemsReLoad();
        }

        /// <summary>
        /// 立面预览：梁和各支点
        /// </summary>
        private void pboxBeam_Paint(object sender, PaintEventArgs e)
        {
            List<float> spans = SafeValues(txtSpanArrange.Text);
            if (spans.Count == 0) return;
            List<Edge> edges = new List<Edge>();
            float total = 0;
            foreach (float s in spans) total += s;
            edges.Add(new Edge(new Point3D(0, 0, 0), new Point3D(total, 0, 0)));
            PboxGraph graph = new PboxGraph(new Rectangle(0, 0, pboxBeam.Width, pboxBeam.Height), 0, -total / 10, total, total / 10);
            graph.DrawLine(e.Graphics, edges[0], true);
            float x = 0;
            graph.DrawArc(e.Graphics, new Point3D(0, 0, 0), 10, 10);
            foreach (float s in spans)
            {
                graph.Dimension(e.Graphics, new Point3D(x, 0, 0), new Point3D(x + s, 0, 0), s.ToString(), PboxGraph.Position.DOWN, true);
                x += s;
                graph.DrawArc(e.Graphics, new Point3D(x, 0, 0), 10, 10);
            }
        }
    }
}
