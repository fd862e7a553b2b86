using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 多跨上承式拱桥。桥面系在拱顶之上（拱脚高程 0，桥面高程 = 矢高 + 拱顶桥面间距），
    /// 立柱把桥面系支在拱上，拱外立柱自桥面下伸其行的拱外立柱高；相邻两跨之间为推力墩。
    /// 输入由 ManyUpInputData 检查，各跨由 DeckTypeBridge 生成，单元编号逐跨接续。
    /// 表格的最后一行“1～n”为汇总行，修改它即修改所有行。
    /// </summary>
    public partial class frmManyUpArchs : BasicForm
    {
        public static frmManyUpArchs frmMUA;
        public frmMaterialAndSection fmas;
        public List<Material> materialList;
        public List<Section> sectionList;
        private bool resetting;

        public frmManyUpArchs()
        {
            InitializeComponent();
            fmas = BrModel.brm.frmMS;
            frmMUA = this;
            basicElements = new List<BasicElement>();
            RefreshGrids();
        }

        public override void cBoxItemsReLoad()
        {
            materialList = fmas.SelectedMaterials;
            sectionList = fmas.SelectedSections;
            foreach (ComboBox c in new ComboBox[] { cboxDeckMaterial, cboxCrossBeamMaterial }) FillItems(c.Items, materialList);
            foreach (ComboBox c in new ComboBox[] { cboxDeckSection, cboxCrossBeamSection }) FillItems(c.Items, sectionList);
            foreach (DataGridView dgv in new DataGridView[] { dgvArchSet, dgvColumnSet, dgvColumnCrossBeam, dgvCopingSet })
            {
                FillItems(((DataGridViewComboBoxColumn)dgv.Columns[dgv.Columns.Count - 2]).Items, materialList);
                FillItems(((DataGridViewComboBoxColumn)dgv.Columns[dgv.Columns.Count - 1]).Items, sectionList);
            }
        }

        private static void FillItems<T>(System.Collections.IList items, List<T> list)
        {
            items.Clear();
            foreach (T t in list)
            {
                items.Add(t is Material ? (t as Material).GetID_Name() : (t as Section).GetID_Name());
            }
        }

        #region 表格
        /// <summary>
        /// 按跨径、立柱布置重建表格行数：拱圈每跨一行，推力墩每两跨之间一行，立柱、横系梁、盖梁每根立柱一行。
        /// 留下的行保留已输入的内容，只增删末尾的行和汇总行；布置文本不能解析时（如输入途中的“2@”）表格不变。
        /// </summary>
        private void RefreshGrids()
        {
            List<float> spans = SafeValues(txtSpanArrange.Text), columns = SafeValues(txtColumnSet.Text);
            resetting = true;
            if (spans != null)
            {
                ResetRows(dgvArchSet, new object[] { "二次抛物线", "0" }, spans.Count);
                ResetRows(dgvPierSet, new object[] { "5", "20" }, Math.Max(spans.Count - 1, 0));
            }
            if (columns != null)
            {
                ResetRows(dgvColumnSet, new object[] { "1", "0", "10" }, columns.Count);
                ResetRows(dgvColumnCrossBeam, new object[] { "0" }, columns.Count);
                ResetRows(dgvCopingSet, new object[] { "2" }, columns.Count);
            }
            resetting = false;
            pboxBridge.Invalidate();
        }

        /// <summary>
        /// 解析布置文本；不能解析时为 null。
        /// </summary>
        private static List<float> SafeValues(string text)
        {
            try { return OrganizeComponent.GetValueFromStr(text); }
            catch (Exception) { return null; }
        }

        private static void ResetRows(DataGridView dgv, object[] values, int count)
        {
            int keep = Math.Max(dgv.Rows.Count == count + 1 ? dgv.Rows.Count : Math.Min(dgv.Rows.Count - 1, count), 0);
            while (dgv.Rows.Count > keep) dgv.Rows.RemoveAt(dgv.Rows.Count - 1);
            if (count == 0) return;
            for (int i = keep; i <= count; i++)
            {
                object[] row = new object[values.Length + 1];
                row[0] = i < count ? (i + 1).ToString() : "1～" + count;
                values.CopyTo(row, 1);
                dgv.Rows.Add(row);
            }
        }

        private void txtLayout_TextChanged(object sender, EventArgs e)
        {
            RefreshGrids();
        }

        /// <summary>
        /// 材料、截面列记下所选对象（Tag）；汇总行的修改写到所有行（重建行数时新加的行不算）。
        /// </summary>
        private void dgv_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = (DataGridView)sender;
            if (e.RowIndex < 0 || e.ColumnIndex < 1) return;
            DataGridViewCell cell = dgv.Rows[e.RowIndex].Cells[e.ColumnIndex];
            if (e.ColumnIndex == dgv.Columns.Count - 2 && dgv.Columns[e.ColumnIndex] is DataGridViewComboBoxColumn)
                cell.Tag = materialList == null ? null : materialList.Find(m => m.GetID_Name() == (string)cell.Value);
            else if (e.ColumnIndex == dgv.Columns.Count - 1 && dgv.Columns[e.ColumnIndex] is DataGridViewComboBoxColumn)
                cell.Tag = sectionList == null ? null : sectionList.Find(s => s.GetID_Name() == (string)cell.Value);
            if (e.RowIndex == dgv.Rows.Count - 1 && !resetting)
            {
                for (int i = 0; i < dgv.Rows.Count - 1; i++)
                {
                    dgv.Rows[i].Cells[e.ColumnIndex].Value = cell.Value;
                    dgv.Rows[i].Cells[e.ColumnIndex].Tag = cell.Tag;
                }
            }
            pboxBridge.Invalidate();
        }

        private void dgvPierSet_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0 && dgvPierSet.CurrentCell is DataGridViewButtonCell)
            {
                frmPierDesign fpd = new frmPierDesign(dgvPierSet.CurrentRow);
                fpd.ShowDialog();
            }
        }

        /// <summary>
        /// 推力墩设计窗口确认后回填该行；汇总行回填所有行。
        /// </summary>
        public void DgvPierSetRowRefresh(frmPierDesign fpd, int rowIndex)
        {
            if (fpd == null) return;
            for (int i = 0; i < dgvPierSet.Rows.Count; i++)
            {
                if (i != rowIndex && rowIndex != dgvPierSet.Rows.Count - 1) continue;
                dgvPierSet.Rows[i].Cells[1].Value = fpd.H1;
                dgvPierSet.Rows[i].Cells[2].Value = fpd.H2;
                dgvPierSet.Rows[i].Cells[3].Value = fpd.SelectedMaterial.Name;
                dgvPierSet.Rows[i].Cells[3].Tag = fpd.SelectedMaterial;
                dgvPierSet.Rows[i].Cells[4].Value = fpd.SelectedSections[0].GetSectionType();
                dgvPierSet.Rows[i].Cells[4].Tag = fpd.SelectedSections;
            }
        }

        private List<DgvArchInfo> GetDgvArchInfo()
        {
            List<DgvArchInfo> list = new List<DgvArchInfo>();
            for (int i = 0; i < dgvArchSet.Rows.Count - 1; i++)
            {
                DataGridViewRow row = dgvArchSet.Rows[i];
                DgvArchInfo info = new DgvArchInfo();
                info.ID = i + 1;
                info.AxisType = AxisOf(row);
                info.Offset = Convert.ToSingle(row.Cells[2].Value);
                info.Material = row.Cells[3].Tag as Material;
                info.Section = row.Cells[4].Tag as Section;
                list.Add(info);
            }
            return list;
        }

        private static AxisType AxisOf(DataGridViewRow row)
        {
            string axis = Convert.ToString(row.Cells[1].Value);
            return axis == "悬链线" ? AxisType.悬链线 : axis == "圆弧线" ? AxisType.圆弧线 : AxisType.二次抛物线;
        }

        private List<DgvColumnInfo> GetDgvColumnInfo()
        {
            List<DgvColumnInfo> list = new List<DgvColumnInfo>();
            for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
            {
                DataGridViewRow row = dgvColumnSet.Rows[i];
                DgvColumnInfo info = new DgvColumnInfo();
                info.ID = i + 1;
                info.HorizontalCount = Convert.ToInt32(row.Cells[1].Value);
                info.HorizontalDis = Convert.ToSingle(row.Cells[2].Value);
                info.DisToDeck = Convert.ToSingle(row.Cells[3].Value);
                info.Material = row.Cells[4].Tag as Material;
                info.Section = row.Cells[5].Tag as Section;
                list.Add(info);
            }
            return list;
        }

        private List<DgvColumnCrossBeamInfo> GetDgvColumnCrossBeamInfo()
        {
            List<DgvColumnCrossBeamInfo> list = new List<DgvColumnCrossBeamInfo>();
            for (int i = 0; i < dgvColumnCrossBeam.Rows.Count - 1; i++)
            {
                DataGridViewRow row = dgvColumnCrossBeam.Rows[i];
                DgvColumnCrossBeamInfo info = new DgvColumnCrossBeamInfo();
                info.ID = i + 1;
                info.arrangeStr = Convert.ToString(row.Cells[1].Value);
                info.Material = row.Cells[2].Tag as Material;
                info.Section = row.Cells[3].Tag as Section;
                list.Add(info);
            }
            return list;
        }

        private List<DgvCopingInfo> GetDgvCopingInfo()
        {
            List<DgvCopingInfo> list = new List<DgvCopingInfo>();
            for (int i = 0; i < dgvCopingSet.Rows.Count - 1; i++)
            {
                DataGridViewRow row = dgvCopingSet.Rows[i];
                DgvCopingInfo info = new DgvCopingInfo();
                info.ID = i + 1;
                info.length = Convert.ToSingle(row.Cells[1].Value);
                info.Material = row.Cells[2].Tag as Material;
                info.Section = row.Cells[3].Tag as Section;
                list.Add(info);
            }
            return list;
        }

        private List<DgvPierInfo> GetDgvPierInfo()
        {
            List<DgvPierInfo> list = new List<DgvPierInfo>();
            for (int i = 0; i < dgvPierSet.Rows.Count - 1; i++)
            {
                DataGridViewRow row = dgvPierSet.Rows[i];
                DgvPierInfo info = new DgvPierInfo();
                info.ID = i + 1;
                info.H1 = Convert.ToSingle(row.Cells[1].Value);
                info.H2 = Convert.ToSingle(row.Cells[2].Value);
                info.Material = row.Cells[3].Tag as Material;
                if (!(row.Cells[4].Tag is List<Section>)) throw new Exception("第" + (i + 1) + "个推力墩未设计截面!");
                info.Sections = (List<Section>)row.Cells[4].Tag;
                list.Add(info);
            }
            return list;
        }
        #endregion

        #region 生成构件
        private Material SelectedOf(ComboBox c, List<Material> list) { return c.SelectedIndex < 0 ? null : list[c.SelectedIndex]; }
        private Section SelectedOf(ComboBox c, List<Section> list) { return c.SelectedIndex < 0 ? null : list[c.SelectedIndex]; }

        /// <summary>
        /// 逐跨生成：桥面系分段（第 i 跨的段从本跨拱脚到下一跨拱脚，首尾段延伸到桥面系两端）、拱圈、立柱、
        /// 拱圈横梁、立柱间横系梁、盖梁；最后生成跨间推力墩。
        /// </summary>
        protected override void GetUnitGroupList()
        {
            List<DgvArchInfo> archInfos = GetDgvArchInfo();
            List<DgvColumnInfo> columnInfos = GetDgvColumnInfo();
            List<DgvColumnCrossBeamInfo> crossBeamInfos = GetDgvColumnCrossBeamInfo();
            List<DgvCopingInfo> copingInfos = GetDgvCopingInfo();
            List<DgvPierInfo> pierInfos = GetDgvPierInfo();
            Section deckSection = SelectedOf(cboxDeckSection, sectionList);
            List<Section> deckSections = new List<Section> { deckSection, deckSection, deckSection };
            Material deckMaterial = SelectedOf(cboxDeckMaterial, materialList);
            Material crossBeamMaterial = SelectedOf(cboxCrossBeamMaterial, materialList);
            Section crossBeamSection = SelectedOf(cboxCrossBeamSection, sectionList);

            inputData = new ManyUpInputData(txtSpanArrange.Text, txtColumnSet.Text, txtArchCrossBeamSet.Text, txtDeckStartPos.Text,
                txtArchStartPos.Text, txtShiGao.Text, txtArchsDistance.Text, txtDistanceArchAndDeck.Text, txtDeckLength.Text,
                txtArchMaxUL.Text, txtDeckMaxUL.Text, txtColumnMaxUL.Text, txtArchNums.Text, txtDeckHoriCount.Text, txtDeckHoriDis.Text,
                txtPierHoriCount.Text, txtPierHoriDis.Text, crossBeamMaterial, deckMaterial, crossBeamSection, deckSections,
                columnInfos, crossBeamInfos, copingInfos, pierInfos, archInfos, materialList, sectionList,
                frmMaterialAndSection.frmMS.sectionDeleteCount, frmMaterialAndSection.frmMS.materialDeleteCount,
                dgvArchSet, dgvColumnSet, dgvColumnCrossBeam, dgvCopingSet);
            if (inputData.ErrorStr != "") throw new Exception(inputData.ErrorStr);
            if (deckSection == null || deckMaterial == null) throw new Exception("未选择桥面系材料或截面!");
            if (crossBeamSection == null || crossBeamMaterial == null) throw new Exception("未选择横梁材料或截面!");

            List<float> spans = OrganizeComponent.GetValueFromStr(txtSpanArrange.Text);
            List<float> columnSet = OrganizeComponent.GetValueFromStr(txtColumnSet.Text);
            List<float> archCrossBeamSet = OrganizeComponent.GetValueFromStr(txtArchCrossBeamSet.Text);
            float deckStart = Convert.ToSingle(txtDeckStartPos.Text);
            float deckLength = Convert.ToSingle(txtDeckLength.Text);
            float archStart = Convert.ToSingle(txtArchStartPos.Text);
            float shiGao = Convert.ToSingle(txtShiGao.Text);
            float deckHeight = shiGao + Convert.ToSingle(txtDistanceArchAndDeck.Text);
            int pieces = Convert.ToInt32(txtArchNums.Text);
            float pieceDis = Convert.ToSingle(txtArchsDistance.Text);

            // 各跨拱脚位置
            List<float> archBegins = new List<float>();
            float pos = archStart;
            for (int i = 0; i < spans.Count; i++)
            {
                pos += archInfos[i].Offset;
                archBegins.Add(pos);
                pos += spans[i];
            }
            // 立柱的绝对位置（自桥面系起点起算）
            List<float> columnPos = BasicElement.ConvertList(columnSet);
            for (int k = 0; k < columnPos.Count; k++) columnPos[k] += deckStart;

            List<DetailOneArch> arches = new List<DetailOneArch>();
            int unitIndex = 0;
            for (int i = 0; i < spans.Count; i++)
            {
                float segStart = i == 0 ? deckStart : archBegins[i];
                float segEnd = i == spans.Count - 1 ? deckStart + deckLength : archBegins[i + 1];
                List<int> cols = new List<int>();
                for (int k = 0; k < columnPos.Count; k++)
                {
                    if (columnPos[k] >= segStart && (columnPos[k] < segEnd || (i == spans.Count - 1 && columnPos[k] <= segEnd))) cols.Add(k);
                }
                List<float> divide = new List<float>();
                float last = segStart;
                List<DgvColumnInfo> segColumns = new List<DgvColumnInfo>();
                List<DgvCopingInfo> segCopings = new List<DgvCopingInfo>();
                List<DgvColumnCrossBeamInfo> segCrossBeams = new List<DgvColumnCrossBeamInfo>();
                List<List<float>> crossSets = new List<List<float>>();
                List<Material> crossMaterials = new List<Material>();
                foreach (int k in cols)
                {
                    divide.Add(columnPos[k] - last);
                    last = columnPos[k];
                    segColumns.Add(columnInfos[k]);
                    segCopings.Add(copingInfos[k]);
                    segCrossBeams.Add(crossBeamInfos[k]);
                    crossSets.Add(OrganizeComponent.GetValueFromStr(crossBeamInfos[k].arrangeStr));
                    crossMaterials.Add(crossBeamInfos[k].Material);
                }
                if (segColumns.Count == 0) throw new Exception("第" + (i + 1) + "跨没有立柱!");

                DeckTypeBridge dtb = new DeckTypeBridge(segCopings);
                dtb.UnitBeginIndex = unitIndex;
                basicElements.Add(dtb.GetDetailDeck(deckHeight, segStart, segEnd - segStart, new List<float>(), divide,
                    Convert.ToInt32(txtDeckHoriCount.Text), Convert.ToSingle(txtDeckHoriDis.Text), Convert.ToSingle(txtDeckMaxUL.Text), deckMaterial, deckSections));
                DetailOneArch arch = dtb.GetDetailOneArch(0, archBegins[i], spans[i], shiGao, pieces, pieceDis, archInfos[i].AxisType,
                    archCrossBeamSet, Convert.ToSingle(txtArchMaxUL.Text), archInfos[i].Material, crossBeamMaterial, archInfos[i].Section);
                basicElements.Add(arch);
                arches.Add(arch);
                foreach (DetailOneColumn c in dtb.GetDetailColumns(segColumns, crossSets, crossMaterials, Convert.ToSingle(txtColumnMaxUL.Text))) basicElements.Add(c);
                foreach (DetailOneCrossBeam b in dtb.GetDetailCrossBeams(crossBeamSection)) basicElements.Add(b);
                foreach (DetailOneCrossBeam b in dtb.GetDetailCrossBeams(segCrossBeams)) basicElements.Add(b);
                foreach (DetailOneGaiBeam g in dtb.GetDetailGaiBeams()) basicElements.Add(g);
                unitIndex = dtb.UnitBeginIndex;
            }

            // 跨间推力墩：连在前一跨拱的终点和后一跨拱的起点之间
            for (int i = 0; i < pierInfos.Count && i + 1 < arches.Count; i++)
            {
                Unit lastUnit = arches[i].UnitGroup[arches[i].UnitGroup.UnitCount - 1];
                PointInfo left = new PointInfo(lastUnit.jPt, lastUnit.jID);
                PointInfo right = new PointInfo(arches[i + 1].StartPt, arches[i + 1].UnitGroup[0].iID);
                DetailOnePier pier = new DetailOnePier(pierInfos[i].Sections[0], pierInfos[i].Material, left, right, pierInfos[i].H1, pierInfos[i].H2,
                    0, Convert.ToInt32(txtPierHoriCount.Text), Convert.ToSingle(txtPierHoriDis.Text), Eccentricity.Center);
                pier.GetBasicEdge();
                pier.GetSectionList(pierInfos[i].Sections[1], pierInfos[i].Sections[2]);
                pier.GetVolumeList();
                pier.VolumeExpand();
                pier.GetUnitGroup(unitIndex);
                pier.ConnectPtIDAdjust();
                pier.GetSupports(1);
                unitIndex = pier.UnitGroup.UnitEndIndex;
                basicElements.Add(pier);
            }
        }
        #endregion

        #region 预览
        /// <summary>
        /// 立面预览：各跨拱轴（按拱圈表格所选线形）、桥面系和立柱
        /// </summary>
        private void pboxBridge_Paint(object sender, PaintEventArgs e)
        {
            List<float> spans = SafeValues(txtSpanArrange.Text);
            List<float> columnSet = SafeValues(txtColumnSet.Text) ?? new List<float>();
            float deckStart, deckLength, archStart, shiGao, dis, offset;
            if (spans == null || spans.Count == 0 || !float.TryParse(txtDeckStartPos.Text, out deckStart) || !float.TryParse(txtDeckLength.Text, out deckLength)
                || !float.TryParse(txtArchStartPos.Text, out archStart) || !float.TryParse(txtShiGao.Text, out shiGao)
                || !float.TryParse(txtDistanceArchAndDeck.Text, out dis) || !(deckLength > 0) || !(shiGao > 0)) return;
            List<Edge> edges = new List<Edge>();
            float deckY = shiGao + dis;
            edges.Add(new Edge(new Point3D(deckStart, deckY, 0), new Point3D(deckStart + deckLength, deckY, 0)));
            List<float> begins = new List<float>();
            List<Curve> curves = new List<Curve>();
            float pos = archStart;
            foreach (float span in spans)
            {
                float.TryParse(Convert.ToString(dgvArchSet.Rows[curves.Count].Cells[2].Value), out offset);
                pos += offset;
                begins.Add(pos);
                Curve curve = BasicElement.GetCurve(AxisOf(dgvArchSet.Rows[curves.Count]), span, shiGao);
                curves.Add(curve);
                for (int k = 0; k < 20; k++)
                {
                    float z1 = span * k / 20, z2 = span * (k + 1) / 20;
                    edges.Add(new Edge(new Point3D(pos + z1, curve.GetYPos(z1), 0), new Point3D(pos + z2, curve.GetYPos(z2), 0)));
                }
                pos += span;
            }
            float x = deckStart, height;
            for (int c = 0; c < columnSet.Count; c++)
            {
                x += columnSet[c];
                float.TryParse(Convert.ToString(dgvColumnSet.Rows[c].Cells[3].Value), out height);
                float y = deckY - height;
                for (int i = 0; i < spans.Count; i++)
                {
                    if (x >= begins[i] && x <= begins[i] + spans[i]) y = curves[i].GetYPos(x - begins[i]);
                }
                edges.Add(new Edge(new Point3D(x, deckY, 0), new Point3D(x, y, 0)));
            }
            PboxGraph graph = new PboxGraph(new Rectangle(0, 0, pboxBridge.Width, pboxBridge.Height), true);
            graph.GetDrawingEdge(edges);
            foreach (Edge edge in edges) graph.DrawLine(e.Graphics, edge, false);
        }
        #endregion

        private void btnMaterial_Click(object sender, EventArgs e) { fmas.TabPageSelectedShow("M"); }
        private void btnSection_Click(object sender, EventArgs e) { fmas.TabPageSelectedShow("S"); }

        private void btnConfirm_Click(object sender, EventArgs e)
        {
            Confirm();
            BrModel.brm.QLJCDataLoad();
            if (allowClose) Close();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
