/*
 * Configures the arch rib, lasso, column and column cross beam grids of the form and draws their
 * preview pictures. BindMaterial and BindSection fill the material and section combo boxes, each
 * starting with a "..." entry. Picking a real entry stores the Material or Section object in the
 * current grid cell's Tag and its ID/name text in the cell's Value. Each grid treats its last row
 * as a row for all rows: values entered there are copied to the same column of every row above it.
 * The GetDgv*Info methods read every row except that last one back into info objects, taking
 * materials and sections from the cell Tags. Each paint handler calls GetArchParas, sorts Elements
 * by type, draws their edges and points, and then overlays cross beam markers placed from the
 * cross beam grid.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using Geometry;

namespace BRD
{
    public partial class frmManyMidArchs : BasicForm
    {
        #region 绑定事件方法

        /// <summary>
        /// 绑定材质
        /// </summary>
        private void BindMaterial()
        {
            // When materialList is null nothing happens, so the combo boxes keep whatever items
            // they already had. Clearing first means repeated calls do not add the same entries
            // twice.
            if (materialList != null)
            {
                cboxArchMaterial.Items.Clear();
                cboxLassoMaterial.Items.Clear();
                cboxLassoCopingMaterial.Items.Clear();
                cboxColumnCopingMaterial.Items.Clear();
                cboxColumnMaterial.Items.Clear();
                cboxColumnCrossBeamMaterial.Items.Clear();

                // The "..." entry sits at index 0, so the material at list index k shows at combo
                // index k + 1. The SelectedIndexChanged handlers subtract one to get back to
                // materialList. They treat "..." as a request to open the material tab rather than
                // as a material.
                cboxArchMaterial.Items.Add("...");
                cboxLassoMaterial.Items.Add("...");
                cboxLassoCopingMaterial.Items.Add("...");
                cboxColumnCopingMaterial.Items.Add("...");
                cboxColumnMaterial.Items.Add("...");
                cboxColumnCrossBeamMaterial.Items.Add("...");
                // All six combo boxes receive the same entries in the same order as materialList,
                // so the minus-one mapping is valid for every one of them. This holds only as long
                // as materialList is not changed without calling this method again.
                foreach (Material m in materialList)
                {
                    cboxArchMaterial.Items.Add(m.GetID_Name());
                    cboxLassoMaterial.Items.Add(m.GetID_Name());
                    cboxLassoCopingMaterial.Items.Add(m.GetID_Name());
                    cboxColumnCopingMaterial.Items.Add(m.GetID_Name());
                    cboxColumnMaterial.Items.Add(m.GetID_Name());
                    cboxColumnCrossBeamMaterial.Items.Add(m.GetID_Name());
                }
            }
        }

        /// <summary>
        /// 绑定截面
        /// </summary>
        private void BindSection()
        {
            // Works like BindMaterial, but for sectionList and seven combo boxes, including the
            // deck section box. It does nothing when sectionList is null.
            if (sectionList != null)
            {
                cboxArchSection.Items.Clear();
                cboxLassoSection.Items.Clear();
                cboxLassoCopingSection.Items.Clear();
                cboxColumnCopingSection.Items.Clear();
                cboxColumnSection.Items.Clear();
                cboxColumnCrossBeamSection.Items.Clear();
                cboxDeckSection.Items.Clear();

                // As with materials, "..." takes index 0, so a section at list index k appears at
                // combo index k + 1.
                cboxArchSection.Items.Add("...");
                cboxLassoSection.Items.Add("...");
                cboxLassoCopingSection.Items.Add("...");
                cboxColumnCopingSection.Items.Add("...");
                cboxColumnSection.Items.Add("...");
                cboxColumnCrossBeamSection.Items.Add("...");
                cboxDeckSection.Items.Add("...");
                foreach (Section m in sectionList)
                {
                    cboxArchSection.Items.Add(m.GetID_Name());
                    cboxLassoSection.Items.Add(m.GetID_Name());
                    cboxLassoCopingSection.Items.Add(m.GetID_Name());
                    cboxColumnCopingSection.Items.Add(m.GetID_Name());
                    cboxColumnSection.Items.Add(m.GetID_Name());
                    cboxColumnCrossBeamSection.Items.Add(m.GetID_Name());
                    cboxDeckSection.Items.Add(m.GetID_Name());
                }
            }
        }
        
        #endregion

        #region 拱肋、横联、侧墙装配图

        /// <summary>
        /// 绘制拱的形状
        /// </summary>
        private void pictureBox3_Paint(object sender, PaintEventArgs e)
        {
            Graphics gs = e.Graphics;
            // The drawing area is taken from pictureBox3's size. The second argument is true here
            // and false in the other three preview handlers.
            PboxGraph pbg = new PboxGraph(new System.Drawing.Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Size.Height), true);

            // GetArchParas runs on every repaint, before Elements and the arch position fields are
            // read below.
            GetArchParas();
            List<Edge> allShowEdges = new List<Edge>();
            List<Edge> curShowEdges = new List<Edge>();
            List<Point3D> allPoints = new List<Point3D>();
            List<Point3D> curPoints = new List<Point3D>();
            // Every element's edges go into allShowEdges. Cross beam points go to allPoints and
            // all other points to curPoints. Arch edges are also collected into curShowEdges, so
            // they can be drawn a second time.
            foreach (BasicElement basicE in Elements)
            {
                allShowEdges.AddRange(basicE.EdgeList);

                if (basicE.GetType() == typeof(DetailOneCrossBeam))
                    allPoints.AddRange(basicE.PtList);
                else
                    curPoints.AddRange(basicE.PtList);

                if (basicE.GetType() == typeof(DetailOneArch))
                    curShowEdges.AddRange(basicE.EdgeList);
            }
            // The drawing order is: all edges with the flag false, then special rectangles for the
            // non-cross-beam points, then the arch edges again with the flag true, then plain
            // rectangles for the cross beam points, then the cross beam markers. Later items are
            // painted over earlier ones.
            pbg.GetDrawingEdge(allShowEdges);
            foreach (Edge ed in pbg.allEdges)
                pbg.DrawLine(gs, ed, false);
            
            foreach (Point3D pt in curPoints)
            {
                Point3D p = pt;
                pbg.DrawSpecialRectangle(gs, p, Color.Green);
            }

            foreach (Edge ed in curShowEdges)
                pbg.DrawLine(gs, ed, true);

            foreach (Point3D pt in allPoints)
            {
                Point3D p = pt;
                pbg.DrawRectangle(gs, p, Color.Green);
            }

            // Each cross beam grid row gives one group of markers. The x position is the running
            // sum of columnSet plus deckStartPos minus archStartPos. For example, with columnSet
            // [10, 12], deckStartPos 5 and archStartPos 2, the groups sit at x = 13 and x = 25.
            // columnSet is indexed by row position, so it needs at least as many entries as there
            // are rows.
            List<DgvColumnCrossBeamInfo> dccbInfo = GetDgvColumnCrossBeamInfo();
            float colLen = 0;
            int index = 0;
            foreach (DgvColumnCrossBeamInfo desT in dccbInfo)
            {
                colLen += columnSet[index];
                // Within a group, hi adds up the distances from PreviewSets, so each marker sits
                // lower than the previous one. For example, with archShiGao 20,
                // distanceArchAndDeck 1 and distances [2, 3], the markers land at y = 17 and then
                // y = 14.
                List<float> dis = PreviewSets(desT.arrangeStr);
                float hi = 0.0f;
                for (int j = 0; j < dis.Count; j++)
                {
                    hi += dis[j];
                    Point3D p = new Point3D(colLen + deckStartPos - archStartPos, archShiGao - distanceArchAndDeck - hi, 0);
                    pbg.DrawSpecialRectangle(gs, p, Color.Green);
                }
                index++;
            }
        }
        
        /// <summary>
        /// An index of -1 means no selection, for example after the items are cleared, and is
        /// ignored. Choosing "..." switches to the material tab and leaves the cell unchanged. Any
        /// other choice stores the Material object in the cell's Tag, which GetDgvArchInfo reads,
        /// and the display text in the cell's Value.
        /// </summary>
        private void cboxArchMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxArchMaterial.SelectedIndex == -1)
                return;
            if (cboxArchMaterial.SelectedItem.ToString() == "...")
                fmas.TabPageSelectedShow("M");
            else
            {
                dgvArchSet.CurrentCell.Tag = materialList[cboxArchMaterial.SelectedIndex - 1];
                dgvArchSet.CurrentCell.Value = cboxArchMaterial.SelectedItem.ToString();
            }
        }

        /// <summary>
        /// This is the section counterpart of the material handler. "..." opens the section tab.
        /// Other choices map SelectedIndex - 1 back into sectionList.
        /// </summary>
        private void cboxArchSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxArchSection.SelectedIndex == -1)
                return;
            if (cboxArchSection.SelectedItem.ToString() == "...")
                fmas.TabPageSelectedShow("S");
            else
            {
                dgvArchSet.CurrentCell.Tag = sectionList[cboxArchSection.SelectedIndex - 1];
                dgvArchSet.CurrentCell.Value = cboxArchSection.SelectedItem.ToString();
            }
        }

        private void dgvArchSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // The column number 3 matches the material column that GetDgvArchInfo reads from the
            // cell Tag.
            dgvCellEnter(dgvArchSet, cboxArchMaterial, cboxArchSection, 3);
        }

        /// <summary>
        /// Both editor combo boxes are hidden when the grid scrolls. The same happens when a column
        /// is resized or focus leaves the grid, in the two handlers below.
        /// </summary>
        private void dgvArchSet_Scroll(object sender, ScrollEventArgs e)
        {
            cboxArchMaterial.Visible = false;
            cboxArchSection.Visible = false;
        }

        private void dgvArchSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxArchMaterial.Visible = false;
            cboxArchSection.Visible = false;
        }

        private void dgvArchSet_Leave(object sender, EventArgs e)
        {
            cboxArchMaterial.Visible = false;
            cboxArchSection.Visible = false;
        }

        /// <summary>
        /// The handler works on CurrentCell, not on the cell named in the event arguments. Column
        /// 2, the offset, must be digits with an optional fraction: "3" and "3.5" pass, while "-1",
        /// ".5" and "3." fail. A valid offset clears the error and repaints pictureBox3. An invalid
        /// one sets the error text and returns before anything is copied.
        /// </summary>
        private void dgvArchSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvArchSet.CurrentCell != null && dgvArchSet.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 2)
                {
                    if (RegularJudge.IsValidString(dgvArchSet.CurrentCell.Value.ToString(),
                        "^((\\d+)|(\\d+\\.\\d+))$"))
                    {
                        dgvArchSet.CurrentCell.ErrorText = "";
                        pictureBox3.Invalidate();
                    }
                    else
                    {
                        dgvArchSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                // An edit in the last row is copied to the same column of all other rows, but only
                // when the current cell has a Tag. In practice that means a material or section
                // chosen from a combo box. Plain typed values are copied by CellEndEdit instead.
                if (e.RowIndex == dgvArchSet.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvArchSet.Rows.Count - 1; i++)
                    {
                        if (dgvArchSet.CurrentCell.Tag != null)
                        {
                            dgvArchSet.Rows[i].Cells[e.ColumnIndex].Value = dgvArchSet.CurrentCell.Value;
                            dgvArchSet.Rows[i].Cells[e.ColumnIndex].Tag = dgvArchSet.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// When editing of the last row ends without an error, the value and the empty error text
        /// are copied to the same column of every other row. The Tag is not copied here; the
        /// CellValueChanged handler copies Tags.
        /// </summary>
        private void dgvArchSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvArchSet.Rows.Count - 1 && dgvArchSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvArchSet.Rows.Count - 1; i++)
                {
                    dgvArchSet.Rows[i].Cells[e.ColumnIndex].Value = dgvArchSet.CurrentCell.Value;
                    dgvArchSet.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvArchSet.CurrentCell.ErrorText;
                }
            }
        }
        /// <summary>
        /// The last row is skipped because it is the row that applies to all rows, not a member.
        /// Convert.ToInt32 turns an empty ID cell into 0. Empty axis or offset cells leave those
        /// fields at their defaults.
        /// </summary>
        private List<DgvArchInfo> GetDgvArchInfo()
        {
            List<DgvArchInfo> spacingSet = new List<DgvArchInfo>();

            for (int i = 0; i < dgvArchSet.Rows.Count - 1; i++)
            {
                DgvArchInfo temp = new DgvArchInfo();
                temp.ID = Convert.ToInt32(dgvArchSet.Rows[i].Cells[0].Value);

                if (dgvArchSet.Rows[i].Cells[1].Value != null)
                {
                    // The axis type is the position of the displayed text in the combo cell's item
                    // list, cast to AxisType. This ties the order of the list items to the enum's
                    // values. Text not found in the list gives -1.
                    DataGridViewComboBoxCell cell = (DataGridViewComboBoxCell)dgvArchSet.Rows[i].Cells[1];
                    int index = cell.Items.IndexOf(dgvArchSet.Rows[i].Cells[1].Value);
                    temp.AxisType = (AxisType)index;
                }
                if (dgvArchSet.Rows[i].Cells[2].Value != null)
                {
                    temp.Offset = Convert.ToSingle(dgvArchSet.Rows[i].Cells[2].Value);
                }
                // Material and section come from the cell Tags, not from the displayed text. A
                // cell never set from a combo box has a null Tag, which gives a null field.
                temp.Material = (Material)dgvArchSet.Rows[i].Cells[3].Tag;
                temp.Section = (Section)dgvArchSet.Rows[i].Cells[4].Tag;

                spacingSet.Add(temp);
            }
            return spacingSet;
        }
        #endregion

        #region 横联
        private void pictureBox2_Paint(object sender, PaintEventArgs e)
        {
            Graphics gs = e.Graphics;
            // Like pictureBox3_Paint, but the flag is false and lasso edges are highlighted
            // instead of arch edges. Lasso and column elements fall into their own branches, so
            // their points are not drawn as special rectangles.
            PboxGraph pbg = new PboxGraph(new System.Drawing.Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Size.Height), false);

            GetArchParas();
            List<Edge> allShowEdges = new List<Edge>();
            List<Edge> curShowEdges = new List<Edge>();
            List<Point3D> allPoints = new List<Point3D>();
            List<Point3D> curPoints = new List<Point3D>();
            List<Edge> lassoEds = new List<Edge>();
            List<Edge> columnEds = new List<Edge>();
            foreach (BasicElement basicE in Elements)
            {
                allShowEdges.AddRange(basicE.EdgeList);
                if (basicE.GetType() == typeof(DetailOneCrossBeam))
                {
                    allPoints.AddRange(basicE.PtList);
                }
                else if (basicE.GetType() == typeof(DetailLasso))
                {
                    lassoEds.AddRange(basicE.EdgeList);
                }
                else if (basicE.GetType() == typeof(DetailOneColumn))
                {
                    columnEds.AddRange(basicE.EdgeList);
                }
                else
                    curPoints.AddRange(basicE.PtList);

                if (basicE.GetType() == typeof(DetailOneArch))
                    curShowEdges.AddRange(basicE.EdgeList);
            }
            pbg.GetDrawingEdge(allShowEdges);
            foreach (Edge ed in pbg.allEdges)
                pbg.DrawLine(gs, ed, false);

            foreach (Point3D pt in curPoints)
            {
                Point3D p = pt;
                pbg.DrawSpecialRectangle(gs, p, Color.Green);
            }

            // Only the lasso edges are drawn a second time with the flag true. curShowEdges and
            // columnEds are filled but not drawn in this handler.
            foreach (Edge ed in lassoEds)
                pbg.DrawLine(gs, ed, true);

            foreach (Point3D pt in allPoints)
            {
                Point3D p = pt;
                pbg.DrawRectangle(gs, p, Color.Green);
            }
            
            List<DgvColumnCrossBeamInfo> dccbInfo = GetDgvColumnCrossBeamInfo();
            float colLen = 0;
            int index = 0;
            foreach (DgvColumnCrossBeamInfo desT in dccbInfo)
            {
                colLen += columnSet[index];
                List<float> dis = PreviewSets(desT.arrangeStr);
                float hi = 0.0f;
                for (int j = 0; j < dis.Count; j++)
                {
                    hi += dis[j];
                    Point3D p = new Point3D(colLen + deckStartPos - archStartPos, archShiGao - distanceArchAndDeck - hi, 0);
                    pbg.DrawSpecialRectangle(gs, p, Color.Green);
                }
                index++;
            }
        }
        /// <summary>
        /// The same selection logic as the arch material combo, writing into dgvLassoSet. Index 0
        /// ("...") opens the material tab.
        /// </summary>
        private void cboxLassoMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxLassoMaterial.SelectedIndex == -1)
                return;
            if (cboxLassoMaterial.SelectedItem.ToString() == "...")
                fmas.TabPageSelectedShow("M");
            else
            {
                dgvLassoSet.CurrentCell.Tag = materialList[cboxLassoMaterial.SelectedIndex - 1];
                dgvLassoSet.CurrentCell.Value = cboxLassoMaterial.SelectedItem.ToString();
            }
        }

        /// <summary>
        /// "..." opens the section tab. Any other choice maps back into sectionList with
        /// SelectedIndex - 1.
        /// </summary>
        private void cboxLassoSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxLassoSection.SelectedIndex == -1)
                return;
            if (cboxLassoSection.SelectedItem.ToString() == "...")
                fmas.TabPageSelectedShow("S");
            else
            {
                dgvLassoSet.CurrentCell.Tag = sectionList[cboxLassoSection.SelectedIndex - 1];
                dgvLassoSet.CurrentCell.Value = cboxLassoSection.SelectedItem.ToString();
            }
        }

        private void dgvLassoSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // The column number 3 matches the material column that GetDgvLassoInfo reads from the
            // Tag.
            dgvCellEnter(dgvLassoSet, cboxLassoMaterial, cboxLassoSection, 3);
        }

        private void dgvLassoSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        private void dgvLassoSet_Scroll(object sender, ScrollEventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        private void dgvLassoSet_Leave(object sender, EventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        /// <summary>
        /// Column 1, the horizontal count, must be a positive integer without a leading zero: "12"
        /// passes, while "0" and "012" fail. Column 2, the distance, must be a non-negative
        /// decimal. Other columns, such as material and section, skip validation and have their
        /// error text cleared. Unlike the arch grid, a valid value here does not trigger a repaint.
        /// </summary>
        private void dgvLassoSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvLassoSet.CurrentCell != null && dgvLassoSet.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    if (!RegularJudge.IsValidString(dgvLassoSet.CurrentCell.Value.ToString(), "^[1-9][0-9]*[0-9]*$"))
                    {
                        dgvLassoSet.CurrentCell.ErrorText = "必须为正整数";
                        return;
                    }
                }
                else if (e.ColumnIndex == 2)
                {
                    if (!RegularJudge.IsValidString(dgvLassoSet.CurrentCell.Value.ToString(), "^((\\d+)|(\\d+\\.\\d+))$"))
                    {
                        dgvLassoSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                dgvLassoSet.CurrentCell.ErrorText = "";
                // Last-row values are copied to the other rows only when the current cell has a
                // Tag. That is, when the value came from a material or section combo box.
                if (e.RowIndex == dgvLassoSet.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvLassoSet.Rows.Count - 1; i++)
                    {
                        if (dgvLassoSet.CurrentCell.Tag != null)
                        {
                            dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Value = dgvLassoSet.CurrentCell.Value;
                            dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Tag = dgvLassoSet.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Typed last-row values are copied down here with their empty error text once editing
        /// ends, matching the arch grid.
        /// </summary>
        private void dgvLassoSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvLassoSet.Rows.Count - 1 && dgvLassoSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvLassoSet.Rows.Count - 1; i++)
                {
                    dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Value = dgvLassoSet.CurrentCell.Value;
                    dgvLassoSet.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvLassoSet.CurrentCell.ErrorText;
                }
            }
        }
        
        #endregion

        #region 侧墙
        /// <summary>
        /// Each row except the last becomes one DgvLassoInfo. Empty cells and null Tags leave the
        /// matching fields at their defaults instead of assigning null or zero explicitly.
        /// </summary>
        private List<DgvLassoInfo> GetDgvLassoInfo()
        {
            List<DgvLassoInfo> lassoSet = new List<DgvLassoInfo>();
            for (int i = 0; i < dgvLassoSet.Rows.Count - 1; i++)
            {
                DgvLassoInfo temp = new DgvLassoInfo();
                temp.ID = Convert.ToInt32(dgvLassoSet.Rows[i].Cells[0].Value);
                if (dgvLassoSet.Rows[i].Cells[1].Value != null)
                {
                    // Convert.ToInt32 and Convert.ToSingle run on whatever text the cell holds. So
                    // a row the validator rejected is still converted here.
                    temp.HorizontalCount = Convert.ToInt32(dgvLassoSet.Rows[i].Cells[1].Value);
                }
                if (dgvLassoSet.Rows[i].Cells[2].Value != null)
                {
                    temp.HorizontalDis = Convert.ToSingle(dgvLassoSet.Rows[i].Cells[2].Value);
                }
                if (dgvLassoSet.Rows[i].Cells[3].Tag != null)
                {
                    temp.Material = (Material)dgvLassoSet.Rows[i].Cells[3].Tag;
                }
                if (dgvLassoSet.Rows[i].Cells[4].Tag != null)
                {
                    temp.Section = (Section)dgvLassoSet.Rows[i].Cells[4].Tag;
                }
                lassoSet.Add(temp);
            }
            return lassoSet;
        }

        private void pictureBox1_Paint(object sender, PaintEventArgs e)
        {
            Graphics gs = e.Graphics;
            // The same flow as pictureBox2_Paint, except that the column element edges are the
            // ones drawn with the flag true.
            PboxGraph pbg = new PboxGraph(new System.Drawing.Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Size.Height), false);

            GetArchParas();
            List<Edge> allShowEdges = new List<Edge>();
            List<Edge> curShowEdges = new List<Edge>();
            List<Point3D> allPoints = new List<Point3D>();
            List<Point3D> curPoints = new List<Point3D>();
            List<Edge> lassoEds = new List<Edge>();
            List<Edge> columnEds = new List<Edge>();
            foreach (BasicElement basicE in Elements)
            {
                allShowEdges.AddRange(basicE.EdgeList);
                if (basicE.GetType() == typeof(DetailOneCrossBeam))
                {
                    allPoints.AddRange(basicE.PtList);
                }
                else if (basicE.GetType() == typeof(DetailLasso))
                {
                    lassoEds.AddRange(basicE.EdgeList);
                }
                else if (basicE.GetType() == typeof(DetailOneColumn))
                {
                    columnEds.AddRange(basicE.EdgeList);
                }
                else
                    curPoints.AddRange(basicE.PtList);

                if (basicE.GetType() == typeof(DetailOneArch))
                    curShowEdges.AddRange(basicE.EdgeList);
            }
            pbg.GetDrawingEdge(allShowEdges);
            foreach (Edge ed in pbg.allEdges)
                pbg.DrawLine(gs, ed, false);

            foreach (Point3D pt in curPoints)
            {
                Point3D p = pt;
                pbg.DrawSpecialRectangle(gs, p, Color.Green);
            }

            // Only the column edges are highlighted. Lasso edges are collected but not drawn a
            // second time.
            foreach (Edge ed in columnEds)
                pbg.DrawLine(gs, ed, true);

            foreach (Point3D pt in allPoints)
            {
                Point3D p = pt;
                pbg.DrawRectangle(gs, p, Color.Green);
            }

            List<DgvColumnCrossBeamInfo> dccbInfo = GetDgvColumnCrossBeamInfo();
            float colLen = 0;
            int index = 0;
            foreach (DgvColumnCrossBeamInfo desT in dccbInfo)
            {
                colLen += columnSet[index];
                List<float> dis = PreviewSets(desT.arrangeStr);
                float hi = 0.0f;
                for (int j = 0; j < dis.Count; j++)
                {
                    hi += dis[j];
                    Point3D p = new Point3D(colLen + deckStartPos - archStartPos, archShiGao - distanceArchAndDeck - hi, 0);
                    pbg.DrawSpecialRectangle(gs, p, Color.Green);
                }
                index++;
            }
        }
        #endregion
        
        
        #region 立柱及桥面及横梁
        /// <summary>
        /// Column grid counterpart of the arch grid's scroll, resize and leave handlers. It hides
        /// the column material and section combo boxes.
        /// </summary>
        private void dgvColumnSet_Scroll(object sender, ScrollEventArgs e)
        {
            cboxColumnMaterial.Visible = false;
            cboxColumnSection.Visible = false;
        }

        private void dgvColumnSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxColumnMaterial.Visible = false;
            cboxColumnSection.Visible = false;
        }

        private void dgvColumnSet_Leave(object sender, EventArgs e)
        {
            cboxColumnMaterial.Visible = false;
            cboxColumnSection.Visible = false;
        }
        
        /// <summary>
        /// "..." opens the material tab. Any other choice stores materialList[SelectedIndex - 1] in
        /// the current column grid cell's Tag and the display text in its Value.
        /// </summary>
        private void cboxColumnMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnMaterial.SelectedIndex == -1)
                return;
            if (cboxColumnMaterial.SelectedItem.ToString() == "...")
                fmas.TabPageSelectedShow("M");
            else
            {
                dgvColumnSet.CurrentCell.Tag = materialList[cboxColumnMaterial.SelectedIndex - 1];
                dgvColumnSet.CurrentCell.Value = cboxColumnMaterial.SelectedItem.ToString();
            }
        }

        /// <summary>
        /// "..." opens the section tab. Otherwise the Section object goes to the Tag and its text
        /// to the Value.
        /// </summary>
        private void cboxColumnSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnSection.SelectedIndex == -1)
                return;
            if (cboxColumnSection.SelectedItem.ToString() == "...")
                fmas.TabPageSelectedShow("S");
            else
            {
                dgvColumnSet.CurrentCell.Tag = sectionList[cboxColumnSection.SelectedIndex - 1];
                dgvColumnSet.CurrentCell.Value = cboxColumnSection.SelectedItem.ToString();
            }
        }
        /// <summary>
        /// Once editing of the last row ends cleanly, its value and empty error text are copied to
        /// all other rows of the same column.
        /// </summary>
        private void dgvColumnSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvColumnSet.Rows.Count - 1 && dgvColumnSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
                {
                    dgvColumnSet.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnSet.CurrentCell.Value;
                    dgvColumnSet.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvColumnSet.CurrentCell.ErrorText;
                }
            }
        }

        /// <summary>
        /// The columns are read as follows: 1 is the horizontal count, 2 the horizontal distance, 3
        /// the distance to the deck, 4 the material Tag and 5 the section Tag. The last row is
        /// skipped, and empty cells leave defaults.
        /// </summary>
        private List<DgvColumnInfo> GetDgvColumnInfo()
        {
            List<DgvColumnInfo> spacingSet = new List<DgvColumnInfo>();
            for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
            {
                DgvColumnInfo temp = new DgvColumnInfo();
                temp.ID = Convert.ToInt32(dgvColumnSet.Rows[i].Cells[0].Value);
                if (dgvColumnSet.Rows[i].Cells[1].Value != null)
                {
                    temp.HorizontalCount = Convert.ToInt32(dgvColumnSet.Rows[i].Cells[1].Value);
                }
                if (dgvColumnSet.Rows[i].Cells[2].Value != null)
                {
                    temp.HorizontalDis = Convert.ToSingle(dgvColumnSet.Rows[i].Cells[2].Value);
                }
                if (dgvColumnSet.Rows[i].Cells[3].Value != null)
                {
                    temp.DisToDeck = Convert.ToSingle(dgvColumnSet.Rows[i].Cells[3].Value);
                }
                if (dgvColumnSet.Rows[i].Cells[4].Tag != null)
                {
                    temp.Material = (Material)dgvColumnSet.Rows[i].Cells[4].Tag;
                }
                if (dgvColumnSet.Rows[i].Cells[5].Tag != null)
                {
                    temp.Section = (Section)dgvColumnSet.Rows[i].Cells[5].Tag;
                }
                spacingSet.Add(temp);
            }
            return spacingSet;
        }


        private void dgvColumnSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // The column number 4 matches the material column that GetDgvColumnInfo reads from the
            // Tag.
            dgvCellEnter(dgvColumnSet, cboxColumnMaterial, cboxColumnSection, 4);
        }

        /// <summary>
        /// Column 1 requires a positive integer. Columns 2 and 3 require non-negative decimals. Any
        /// failure sets the error text and stops before the last row is copied down.
        /// </summary>
        private void dgvColumnSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvColumnSet.CurrentCell != null && dgvColumnSet.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    if (!RegularJudge.IsValidString(dgvColumnSet.CurrentCell.Value.ToString(), "^[1-9][0-9]*[0-9]*$"))
                    {
                        dgvColumnSet.CurrentCell.ErrorText = "必须为正整数";
                        return;
                    }
                }
                else if (e.ColumnIndex == 2)
                {
                    if (!RegularJudge.IsValidString(dgvColumnSet.CurrentCell.Value.ToString(), "^((\\d+)|(\\d+\\.\\d+))$"))
                    {
                        dgvColumnSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                else if (e.ColumnIndex == 3)
                {
                    if (!RegularJudge.IsValidString(dgvColumnSet.CurrentCell.Value.ToString(), "^((\\d+)|(\\d+\\.\\d+))$"))
                    {
                        dgvColumnSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                dgvColumnSet.CurrentCell.ErrorText = "";
                // As in the other grids, last-row values are copied here only when the current
                // cell carries a Tag from a combo box.
                if (e.RowIndex == dgvColumnSet.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
                    {
                        if (dgvColumnSet.CurrentCell.Tag != null)
                        {
                            dgvColumnSet.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnSet.CurrentCell.Value;
                            dgvColumnSet.Rows[i].Cells[e.ColumnIndex].Tag = dgvColumnSet.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        private void pictureBox4_Paint(object sender, PaintEventArgs e)
        {
            Graphics gs = e.Graphics;
            // Unlike the other previews, no edges are drawn a second time with the flag true.
            // Cross beam points and markers use blue instead of green, so the cross beams stand
            // out against the green points of the other elements.
            PboxGraph pbg = new PboxGraph(new System.Drawing.Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Size.Height), false);

            GetArchParas();
            List<Edge> allShowEdges = new List<Edge>();
            List<Edge> curShowEdges = new List<Edge>();
            List<Point3D> allPoints = new List<Point3D>();
            List<Point3D> curPoints = new List<Point3D>();
            List<Edge> lassoEds = new List<Edge>();
            List<Edge> columnEds = new List<Edge>();
            foreach (BasicElement basicE in Elements)
            {
                allShowEdges.AddRange(basicE.EdgeList);
                if (basicE.GetType() == typeof(DetailOneCrossBeam))
                {
                    allPoints.AddRange(basicE.PtList);
                }
                else if (basicE.GetType() == typeof(DetailLasso))
                {
                    lassoEds.AddRange(basicE.EdgeList);
                }
                else if (basicE.GetType() == typeof(DetailOneColumn))
                {
                    columnEds.AddRange(basicE.EdgeList);
                }
                else
                    curPoints.AddRange(basicE.PtList);

                if (basicE.GetType() == typeof(DetailOneArch))
                    curShowEdges.AddRange(basicE.EdgeList);
            }
            pbg.GetDrawingEdge(allShowEdges);
            foreach (Edge ed in pbg.allEdges)
                pbg.DrawLine(gs, ed, false);

            foreach (Point3D pt in curPoints)
            {
                Point3D p = pt;
                pbg.DrawSpecialRectangle(gs, p, Color.Green);
            }

            foreach (Point3D pt in allPoints)
            {
                Point3D p = pt;
                pbg.DrawRectangle(gs, p, Color.Blue);
            }

            // The marker positions are computed as in pictureBox3_Paint: cumulative columnSet sums
            // for x and cumulative PreviewSets distances below archShiGao - distanceArchAndDeck
            // for y.
            List<DgvColumnCrossBeamInfo> dccbInfo = GetDgvColumnCrossBeamInfo();
            float colLen = 0;
            int index = 0;
            foreach (DgvColumnCrossBeamInfo desT in dccbInfo)
            {
                colLen += columnSet[index];
                List<float> dis = PreviewSets(desT.arrangeStr);
                float hi = 0.0f;
                for (int j = 0; j < dis.Count; j++)
                {
                    hi += dis[j];
                    Point3D p = new Point3D(colLen + deckStartPos - archStartPos, archShiGao - distanceArchAndDeck - hi, 0);
                    pbg.DrawSpecialRectangle(gs, p, Color.Blue);
                }
                index++;
            }
        }


        #endregion
        
        private void dgvColumnCrossBeam_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // The column number passed here is 2, unlike the 3 or 4 passed for the other grids.
            dgvCellEnter(dgvColumnCrossBeam, cboxColumnCrossBeamMaterial, cboxColumnCrossBeamSection,2);
        }
    }
}
