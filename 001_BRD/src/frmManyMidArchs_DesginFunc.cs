/*
 * Handles the form's component editors and draws its three preview pictures. Combo-box handlers
 * turn a selected index into an entry of materialList or sectionList. That entry goes either into
 * a field or into the Tag of the current grid cell, with the item's text as the cell value. Grid
 * handlers check the typed text against a pattern and copy an accepted last-row value to every row
 * above it; the Get* methods then read every row except that last one into info objects. The paint
 * handlers call GetArchParas, collect edges and points from Elements and draw them through
 * PboxGraph, then mark cross-beam connection points using columnSet, the column cross-beam grid
 * and PreviewSets.
 */
using Geometry;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace BRD
{
    public partial class frmManyMidArchs : BasicForm
    {
        #region 事件处理
        #region boxSection
        /// <summary>
        /// 拱横梁组件，材料选择改变处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboxArchCrossBeamMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            // This combo has no leading extra item, so the selected index maps straight onto
            // materialList; for example, index 2 stores materialList[2]. The -1 guard covers a
            // cleared selection.
            if (cboxArchCrossBeamMaterial.SelectedIndex == -1) return;
            archCrossBeamMaterial = materialList[cboxArchCrossBeamMaterial.SelectedIndex];
        }
        /// <summary>
        /// 拱横梁组件，截面选择改变处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboxArchCrossBeamSection_SelectedValueChanged(object sender, EventArgs e)
        {
            if (cboxArchCrossBeamSection.SelectedIndex == -1) return;
            // Same direct index mapping as the material combo, here into sectionList.
            archCrossBeamSection = sectionList[cboxArchCrossBeamSection.SelectedIndex];
        }
        /// <summary>
        /// boxSection的材料设置按钮
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnArchCrossBeamMaterial_Click(object sender, EventArgs e)
        {
            // fmas.TabPageSelectedShow is called with "M", the same key the "..." entries of the
            // material combos use; the section button and the section combos use "S".
            fmas.TabPageSelectedShow("M");
        }
        /// <summary>
        /// boxSection的截面设置按钮
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnArchCrossBeamSection_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("S");
        }

        /// <summary>
        /// 桥面，材料选择改变处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboxDeckMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            if (cboxDeckMaterial.SelectedIndex == -1) return;
            deckMaterial = materialList[cboxDeckMaterial.SelectedIndex];
        }
        /// <summary>
        /// 桥面，截面选择改变处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboxDeckSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxDeckSection.SelectedIndex == -1) return;
            // Choosing "..." only switches fmas to the "S" page; it writes nothing into the grid.
            if (cboxDeckSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
            }
            else
            {
                // The combo holds one extra item at index 0 ahead of the list entries, so index k
                // stores sectionList[k-1]; for example, index 3 puts sectionList[2] in the cell
                // Tag. The write goes to the current cell of dgvDeckHoriSet, so a current cell
                // must exist.
                dgvDeckHoriSet.CurrentCell.Tag = sectionList[cboxDeckSection.SelectedIndex - 1];
                dgvDeckHoriSet.CurrentCell.Value = cboxDeckSection.SelectedItem.ToString();
            }
        }
        #endregion

        #region dgvColumnCrossBeam
        private void dgvColumnCrossBeam_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Resizing a column, scrolling or leaving the grid all hide both editor combos, so
            // they don't stay on screen at a cell position that no longer matches.
            cboxColumnCrossBeamMaterial.Visible = false;
            cboxColumnCrossBeamSection.Visible = false;
        }

        private void dgvColumnCrossBeam_Scroll(object sender, ScrollEventArgs e)
        {
            cboxColumnCrossBeamMaterial.Visible = false;
            cboxColumnCrossBeamSection.Visible = false;
        }

        private void dgvColumnCrossBeam_Leave(object sender, EventArgs e)
        {
            cboxColumnCrossBeamMaterial.Visible = false;
            cboxColumnCrossBeamSection.Visible = false;
        }

        /// <summary>
        /// 墩柱横梁组件，材料选择改变处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboxColumnCrossBeamMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnCrossBeamMaterial.SelectedIndex == -1) return;
            // "..." opens the "M" page of fmas instead of filling the cell.
            if (cboxColumnCrossBeamMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
            }
            else
            {
                // Index k maps to materialList[k-1] because of the one leading item; for example,
                // index 1 gives materialList[0]. The object goes in the Tag, which
                // GetDgvColumnCrossBeamInfo reads back, and the text goes in Value for display.
                dgvColumnCrossBeam.CurrentCell.Tag = materialList[cboxColumnCrossBeamMaterial.SelectedIndex - 1];
                dgvColumnCrossBeam.CurrentCell.Value = cboxColumnCrossBeamMaterial.SelectedItem.ToString();
            }
        }
        /// <summary>
        /// 墩柱横梁组件，截面选择改变处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboxColumnCrossBeamSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnCrossBeamSection.SelectedIndex == -1) return;
            if (cboxColumnCrossBeamSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
            }
            else
            {
                // Same one-item offset as the material combo, into sectionList; the Tag of column
                // 3 is what GetDgvColumnCrossBeamInfo casts to Section.
                dgvColumnCrossBeam.CurrentCell.Tag = sectionList[cboxColumnCrossBeamSection.SelectedIndex - 1];
                dgvColumnCrossBeam.CurrentCell.Value = cboxColumnCrossBeamSection.SelectedItem.ToString();
            }
        }
        /// <summary>
        /// 获取墩柱间横梁参数，用于后面处理
        /// </summary>
        /// <returns></returns>
        private List<DgvColumnCrossBeamInfo> GetDgvColumnCrossBeamInfo()
        {
            // Gives one entry per cross-beam gap, which the paint handlers pair with columnSet by
            // position.
            List<DgvColumnCrossBeamInfo> dgvInfo = new List<DgvColumnCrossBeamInfo>();//用于储存dgv中各组件属性
            // With no grid rows yet, default entries are returned, one fewer than columnSet has: 4
            // entries give 3 defaults. An empty columnSet gives Count - 1 = -1, so the loop never
            // runs and the list is empty.
            if (dgvColumnCrossBeam.Rows.Count == 0)
            {
                for (int i = 0; i < columnSet.Count - 1; i++)
                {
                    dgvInfo.Add(new DgvColumnCrossBeamInfo());
                }
                return dgvInfo;
            }
            // The last row is the fill-all row, so it is left out; with 5 rows, rows 0 to 3 are
            // read.
            for (int i = 0; i < dgvColumnCrossBeam.Rows.Count - 1; i++)//获取dgv属性
            {
                DgvColumnCrossBeamInfo info = new DgvColumnCrossBeamInfo();
                // Convert.ToInt32 of a null cell value gives 0, so a blank ID cell becomes 0
                // rather than throwing.
                info.ID = Convert.ToInt32(dgvColumnCrossBeam.Rows[i].Cells[0].Value);
                // Cells left empty keep the defaults of a new DgvColumnCrossBeamInfo; Material and
                // Section come from the cell Tags set by the combos, not from the displayed text.
                if (dgvColumnCrossBeam.Rows[i].Cells[1].Value != null)
                {
                    var str = dgvColumnCrossBeam.Rows[i].Cells[1].Value.ToString();
                    info.arrangeStr = str;
                }
                if (dgvColumnCrossBeam.Rows[i].Cells[2].Tag != null)
                {
                    info.Material = (Material)dgvColumnCrossBeam.Rows[i].Cells[2].Tag;
                }
                if (dgvColumnCrossBeam.Rows[i].Cells[3].Tag != null)
                {
                    info.Section = (Section)dgvColumnCrossBeam.Rows[i].Cells[3].Tag;
                }
                dgvInfo.Add(info);
            }
            return dgvInfo;
        }
        /// <summary>
        /// 墩柱横梁单元格值改变处理
        /// </summary>
        private void dgvColumnCrossBeam_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // The CurrentCell is the one checked and copied, so this acts on the cell the user is
            // in rather than on e's row and column.
            if (dgvColumnCrossBeam.CurrentCell != null && dgvColumnCrossBeam.CurrentCell.Value != null)
            {
                // Only column 1, the arrangement string, is pattern-checked; the material and
                // section columns pass straight on to the fill-all step.
                if (e.ColumnIndex == 1)
                {
                    // Accepts a comma-separated list where each item is either a number such as
                    // 100 or 12.5, or count@number with a count that has no leading zero, such as
                    // 5@100. For example, "100,2@100,4@400" passes, while "0@100", "100," and "2@"
                    // fail.
                    if (RegularJudge.IsValidString(dgvColumnCrossBeam.CurrentCell.Value.ToString(), @"^([1-9][0-9]*@\d+(\.\d+)?|\d+(\.\d+)?)(,([1-9][0-9]*@\d+(\.\d+)?|\d+(\.\d+)?))*$"))
                    {
                        dgvColumnCrossBeam.CurrentCell.ErrorText = "";
                        // A valid arrangement repaints pictureBox4 so its preview picks up the new
                        // connection points.
                        pictureBox4.Invalidate();
                    }
                    else
                    {
                        // The return leaves the error shown and skips the fill-all copy below, so
                        // bad text never spreads to other rows.
                        dgvColumnCrossBeam.CurrentCell.ErrorText = "请按格式输入，如:100,2@100,5@100,4@400,200,100";
                        return;
                    }
                }
                // The last row acts as a fill-all row. Whatever passes the check is copied to
                // every row above it, and the Tag carries the chosen Material or Section object
                // along.
                if (e.RowIndex == dgvColumnCrossBeam.Rows.Count - 1)//最后行，统一赋值
                {
                    for (int i = 0; i < dgvColumnCrossBeam.Rows.Count - 1; ++i)
                    {
                        dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnCrossBeam.CurrentCell.Value;
                        if (dgvColumnCrossBeam.CurrentCell.Tag != null)
                        {
                            dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Tag = dgvColumnCrossBeam.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        private void dgvColumnCrossBeam_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // When an edit of the last row ends without an error, its value goes into every row
            // above. ErrorText is always "" here, so copying it also clears old errors on those
            // rows. The Tag is copied only when the current cell has one.
            if (e.RowIndex == dgvColumnCrossBeam.Rows.Count - 1 && dgvColumnCrossBeam.CurrentCell.ErrorText == "")//最后行，统一赋值
            {
                for (int i = 0; i < dgvColumnCrossBeam.Rows.Count - 1; ++i)
                {
                    dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnCrossBeam.CurrentCell.Value;
                    dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvColumnCrossBeam.CurrentCell.ErrorText;
                    if (dgvColumnCrossBeam.CurrentCell.Tag != null)
                    {
                        dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Tag = dgvColumnCrossBeam.CurrentCell.Tag;
                    }
                }
            }
        }
        #endregion

        #region dgvLassoCoping
        private void cboxLassoCopingMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same "..." and one-item offset handling as the column cross-beam combos, here
            // writing into dgvLassoCoping.
            if (cboxLassoCopingMaterial.SelectedIndex == -1) return;
            if (cboxLassoCopingMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
            }
            else
            {
                dgvLassoCoping.CurrentCell.Tag = materialList[cboxLassoCopingMaterial.SelectedIndex - 1];
                dgvLassoCoping.CurrentCell.Value = cboxLassoCopingMaterial.SelectedItem.ToString();
            }
        }

        private void cboxLassoCopingSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxLassoCopingSection.SelectedIndex == -1) return;
            if (cboxLassoCopingSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
            }
            else
            {
                dgvLassoCoping.CurrentCell.Tag = sectionList[cboxLassoCopingSection.SelectedIndex - 1];
                dgvLassoCoping.CurrentCell.Value = cboxLassoCopingSection.SelectedItem.ToString();
            }
        }

        private void dgvLassoCoping_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvLassoCoping.CurrentCell != null && dgvLassoCoping.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    // Accepts only numbers greater than zero: either a whole part of 1 or more
                    // without a leading zero, with optional decimals, or 0. followed by digits
                    // that are not all zeros. For example, "2.5" and "0.05" pass; "0", "0.00",
                    // "05" and "-1" fail.
                    if (!RegularJudge.IsValidString(dgvLassoCoping.CurrentCell.Value.ToString(), @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                    {
                        dgvLassoCoping.CurrentCell.ErrorText = "必须为大于零的数字";
                        return;
                    }
                }
                // Reached only by valid text or by columns that are not checked, so any earlier
                // error on the cell is cleared.
                dgvLassoCoping.CurrentCell.ErrorText = "";
                if (e.RowIndex == dgvLassoCoping.Rows.Count - 1)//最后行，统一赋值
                {
                    for (int i = 0; i < dgvLassoCoping.Rows.Count - 1; ++i)
                    {
                        // Rows above are filled here only when the current cell has a Tag, that
                        // is, for values set by the material or section combo. Plain typed lengths
                        // in column 1 carry no Tag and are copied in CellEndEdit instead.
                        if (dgvLassoCoping.CurrentCell.Tag != null)
                        {
                            dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].Value = dgvLassoCoping.CurrentCell.Value;
                            dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].Tag = dgvLassoCoping.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        private void dgvLassoCoping_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Copies the last row's value and its empty ErrorText to every row above, but not the
            // Tag; Tags are copied in CellValueChanged.
            if (e.RowIndex == dgvLassoCoping.Rows.Count - 1 && dgvLassoCoping.CurrentCell.ErrorText == "")//最后行，统一赋值
            {
                for (int i = 0; i < dgvLassoCoping.Rows.Count - 1; ++i)
                {
                    dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].Value = dgvLassoCoping.CurrentCell.Value;
                    dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvLassoCoping.CurrentCell.ErrorText;
                }
            }
        }

        private void dgvLassoCoping_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Passes this grid, its two combos and the number 2 to the shared dgvCellEnter helper.
            dgvCellEnter(dgvLassoCoping, cboxLassoCopingMaterial, cboxLassoCopingSection, 2);
        }

        private void dgvLassoCoping_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxLassoCopingMaterial.Visible = false;
            cboxLassoCopingSection.Visible = false;
        }

        private void dgvLassoCoping_Scroll(object sender, ScrollEventArgs e)
        {
            cboxLassoCopingMaterial.Visible = false;
            cboxLassoCopingSection.Visible = false;
        }

        private void dgvLassoCoping_Leave(object sender, EventArgs e)
        {
            cboxLassoCopingMaterial.Visible = false;
            cboxLassoCopingSection.Visible = false;
        }

        private List<DgvCopingInfo> GetDgvLassoCopingInfo()
        {
            List<DgvCopingInfo> dgvInfo = new List<DgvCopingInfo>();//用于储存dgv中各组件属性
            // Reads every row except the last, fill-all row.
            for (int i = 0; i < dgvLassoCoping.Rows.Count - 1; i++)//获取dgv属性
            {
                DgvCopingInfo info = new DgvCopingInfo();
                info.ID = System.Convert.ToInt32(dgvLassoCoping.Rows[i].Cells[0].Value);
                if (dgvLassoCoping.Rows[i].Cells[1].Value != null)
                {
                    // Convert.ToSingle parses the cell value; text that is not a number, such as a
                    // value still marked with an ErrorText, makes it throw FormatException.
                    info.length = Convert.ToSingle(dgvLassoCoping.Rows[i].Cells[1].Value);
                }
                // Material and Section come from the cell Tags set by the combo handlers; a row
                // never given one keeps the default of a new DgvCopingInfo.
                if (dgvLassoCoping.Rows[i].Cells[2].Tag != null)
                {
                    info.Material = (Material)dgvLassoCoping.Rows[i].Cells[2].Tag;
                }
                if (dgvLassoCoping.Rows[i].Cells[3].Tag != null)
                {
                    info.Section = (Section)dgvLassoCoping.Rows[i].Cells[3].Tag;
                }
                dgvInfo.Add(info);
            }
            return dgvInfo;
        }
        #endregion

        #region dgvColumnCoping
        private void cboxColumnCopingMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Mirrors the lasso coping combo: "..." opens the "M" page, and any other index k
            // stores materialList[k-1].
            if (cboxColumnCopingMaterial.SelectedIndex == -1) return;
            if (cboxColumnCopingMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
            }
            else
            {
                dgvColumnCoping.CurrentCell.Tag = materialList[cboxColumnCopingMaterial.SelectedIndex - 1];
                dgvColumnCoping.CurrentCell.Value = cboxColumnCopingMaterial.SelectedItem.ToString();
            }
        }
        private void cboxColumnCopingSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            // "..." opens the "S" page; any other index k stores sectionList[k-1].
            if (cboxColumnCopingSection.SelectedIndex == -1) return;
            if (cboxColumnCopingSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
            }
            else
            {
                dgvColumnCoping.CurrentCell.Tag = sectionList[cboxColumnCopingSection.SelectedIndex - 1];
                dgvColumnCoping.CurrentCell.Value = cboxColumnCopingSection.SelectedItem.ToString();
            }
        }

        private void dgvColumnCoping_Scroll(object sender, ScrollEventArgs e)
        {
            cboxColumnCopingMaterial.Visible = false;
            cboxColumnCopingSection.Visible = false;
        }

        private void dgvColumnCoping_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxColumnCopingMaterial.Visible = false;
            cboxColumnCopingSection.Visible = false;
        }

        private void dgvColumnCoping_Leave(object sender, EventArgs e)
        {
            cboxColumnCopingMaterial.Visible = false;
            cboxColumnCopingSection.Visible = false;
        }

        private void dgvColumnCoping_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvColumnCoping.CurrentCell != null && dgvColumnCoping.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    // The same positive-number rule as the lasso coping length; for example, "3"
                    // passes and "0.0" fails.
                    if (!RegularJudge.IsValidString(dgvColumnCoping.CurrentCell.Value.ToString(), @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                    {
                        dgvColumnCoping.CurrentCell.ErrorText = "必须为大于零的数字";
                        return;
                    }
                }
                dgvColumnCoping.CurrentCell.ErrorText = "";
                if (e.RowIndex == dgvColumnCoping.Rows.Count - 1)//最后行，统一赋值
                {
                    for (int i = 0; i < dgvColumnCoping.Rows.Count - 1; ++i)
                    {
                        // As in the lasso coping grid, only values that carry a Tag are spread to
                        // the rows above here.
                        if (dgvColumnCoping.CurrentCell.Tag != null)
                        {
                            dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnCoping.CurrentCell.Value;
                            dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].Tag = dgvColumnCoping.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        private void dgvColumnCoping_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Copies the last row's checked value and its cleared ErrorText to every row above
            // when the edit ends.
            if (e.RowIndex == dgvColumnCoping.Rows.Count - 1 && dgvColumnCoping.CurrentCell.ErrorText == "")//最后行，统一赋值
            {
                for (int i = 0; i < dgvColumnCoping.Rows.Count - 1; ++i)
                {
                    dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnCoping.CurrentCell.Value;
                    dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvColumnCoping.CurrentCell.ErrorText;
                }
            }
        }

        private void dgvColumnCoping_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            dgvCellEnter(dgvColumnCoping, cboxColumnCopingMaterial, cboxColumnCopingSection, 2);
        }

        /// <summary>
        /// Builds the same DgvCopingInfo rows as GetDgvLassoCopingInfo, from dgvColumnCoping.
        /// </summary>
        private List<DgvCopingInfo> GetDgvColumnCopingInfo()
        {
            List<DgvCopingInfo> dgvInfo = new List<DgvCopingInfo>();//用于储存dgv中各组件属性
            for (int i = 0; i < dgvColumnCoping.Rows.Count - 1; i++)//获取dgv属性
            {
                DgvCopingInfo info = new DgvCopingInfo();
                info.ID = System.Convert.ToInt32(dgvColumnCoping.Rows[i].Cells[0].Value);
                if (dgvColumnCoping.Rows[i].Cells[1].Value != null)
                {
                    info.length = Convert.ToSingle(dgvColumnCoping.Rows[i].Cells[1].Value);
                }
                if (dgvColumnCoping.Rows[i].Cells[2].Tag != null)
                {
                    info.Material = (Material)dgvColumnCoping.Rows[i].Cells[2].Tag;
                }
                if (dgvColumnCoping.Rows[i].Cells[3].Tag != null)
                {
                    info.Section = (Section)dgvColumnCoping.Rows[i].Cells[3].Tag;
                }
                dgvInfo.Add(info);
            }
            return dgvInfo;
        }
        #endregion
        #region dgvPierSet
        private void dgvPierSet_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Only a click on a button cell opens the pier dialog; clicks on other cells do
            // nothing.
            if (dgvPierSet.CurrentCell.GetType() == typeof(DataGridViewButtonCell))
            {
                // The dialog gets the whole current row and is shown modally, so this handler
                // waits until it closes.
                frmPierDesign fpd = new frmPierDesign(dgvPierSet.CurrentRow);
                fpd.ShowDialog();
            }
        }
        public void DgvPierSetRowRefresh(frmPierDesign fpd, int rowIndex)
        {
            // A null dialog leaves the grid unchanged.
            if (fpd != null)
            {
                // Picking the last row applies the dialog's values to all rows, including the last
                // one itself, unlike the coping grids, which skip it.
                if (rowIndex == dgvPierSet.Rows.Count - 1)//选中行时最后一行时
                {
                    for (int i = 0; i < dgvPierSet.Rows.Count; i++)
                    {
                        dgvPierSet.Rows[i].Cells[1].Value = fpd.H1;
                        dgvPierSet.Rows[i].Cells[2].Value = fpd.H2;
                        dgvPierSet.Rows[i].Cells[3].Value = fpd.SelectedMaterial.Name;
                        dgvPierSet.Rows[i].Cells[3].Tag = fpd.SelectedMaterial;
                        // The cell shows the type of the first section while the Tag holds the
                        // whole list, so SelectedSections needs at least one entry. GetDgvPierInfo
                        // reads this list back from the Tag.
                        dgvPierSet.Rows[i].Cells[4].Value = fpd.SelectedSections[0].GetSectionType();
                        dgvPierSet.Rows[i].Cells[4].Tag = fpd.SelectedSections;
                    }
                }
                else
                {
                    dgvPierSet.Rows[rowIndex].Cells[1].Value = fpd.H1;
                    dgvPierSet.Rows[rowIndex].Cells[2].Value = fpd.H2;
                    dgvPierSet.Rows[rowIndex].Cells[3].Value = fpd.SelectedMaterial.Name;
                    dgvPierSet.Rows[rowIndex].Cells[3].Tag = fpd.SelectedMaterial;
                    dgvPierSet.Rows[rowIndex].Cells[4].Value = fpd.SelectedSections[0].GetSectionType();
                    dgvPierSet.Rows[rowIndex].Cells[4].Tag = fpd.SelectedSections;
                }
            }
        }
        private List<DgvPierInfo> GetDgvPierInfo()
        {
            List<DgvPierInfo> dgvInfo = new List<DgvPierInfo>();//用于储存dgv中各组件属性
            // Skips the last row, which only stands for all rows.
            for (int i = 0; i < dgvPierSet.Rows.Count - 1; ++i)//获取dgv属性
            {
                DgvPierInfo info = new DgvPierInfo();
                info.ID = Convert.ToInt32(dgvPierSet.Rows[i].Cells[0].Value);
                if (dgvPierSet.Rows[i].Cells[1].Value != null)
                {
                    info.H1 = Convert.ToSingle(dgvPierSet.Rows[i].Cells[1].Value);
                }
                if (dgvPierSet.Rows[i].Cells[2].Value != null)
                {
                    info.H2 = Convert.ToSingle(dgvPierSet.Rows[i].Cells[2].Value);
                }
                if (dgvPierSet.Rows[i].Cells[3].Tag != null)
                {
                    // The "as" casts give null instead of throwing when a Tag holds some other
                    // type. Material and List<Section> match what DgvPierSetRowRefresh stores in
                    // columns 3 and 4.
                    info.Material = dgvPierSet.Rows[i].Cells[3].Tag as Material;
                }
                if (dgvPierSet.Rows[i].Cells[4].Tag != null)
                {
                    info.Sections = dgvPierSet.Rows[i].Cells[4].Tag as List<Section>;
                }
                dgvInfo.Add(info);
            }
            return dgvInfo;
        }
        #endregion
        #endregion
        #region 绘图函数
        /// <summary>
        /// boxBents控件渲染事件，用于绘制墩柱那部分的白模
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void pboxBents_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            // The drawing area is sized from pictureBox3, as in the other two paint handlers,
            // whichever picture box raised the event.
            PboxGraph pboxGraph = new PboxGraph(new Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Size.Height), false);
            // GetArchParas is called before Elements and the arch position fields are read below.
            GetArchParas();
            List<Edge> allEdges = new List<Edge>();//储存所有的绘图边
            List<Edge> archEdges = new List<Edge>();//储存拱肋绘图边
            List<Point3D> beamPts = new List<Point3D>();//储存拱梁控制点，以便用不同颜色绘制
            List<Point3D> otherPts = new List<Point3D>();//储存拱梁外的控制点，以便用不同颜色绘制
            List<Edge> lassoEdges = new List<Edge>();//储存拱梁绘图边，以便用不同颜色绘制
            List<Edge> columnEdges = new List<Edge>();//储存立柱绘图边，以便用不同颜色绘制
            // Each element adds all its edges to allEdges, which forms the white model; the
            // branches below only sort out extra lists for colouring.
            foreach (var item in Elements)//添加全部边与拱肋边
            {
                allEdges.AddRange(item.EdgeList);
                // GetType() == typeof(...) matches the exact type only, so a subclass of one of
                // these types falls into the final else. The first matching branch wins.
                if(item.GetType() == typeof(DetailOneCrossBeam))
                {
                    beamPts.AddRange(item.PtList);
                }
                else if(item.GetType() == typeof(DetailLasso))
                {
                    lassoEdges.AddRange(item.EdgeList);
                }
                else if (item.GetType() == typeof(DetailOneColumn))
                {
                    columnEdges.AddRange(item.EdgeList);
                }
                else
                {
                    otherPts.AddRange(item.PtList);
                }
                // This check sits outside the else-if chain, so an arch element puts its edges in
                // archEdges and its points in otherPts.
                if (item.GetType() == typeof(DetailOneArch))
                {
                    archEdges.AddRange(item.EdgeList);
                }
            }
            // GetDrawingEdge takes the collected edges, and the loop then draws from
            // pboxGraph.allEdges, the graph's own list, not from the local allEdges.
            pboxGraph.GetDrawingEdge(allEdges);
            foreach (var curEdge in pboxGraph.allEdges)//绘制白膜
            {
                pboxGraph.DrawLine(g, curEdge, false);
            }
            Point3D drawPt;
            // Points of elements outside the listed types, arches included, get blue special
            // markers; cross-beam points get plain green rectangles.
            foreach (var pt in otherPts)
            {
                drawPt = pt;
                pboxGraph.DrawSpecialRectangle(g, drawPt, Color.Blue);
            }
            foreach (var pt in beamPts)
            {
                drawPt = pt;
                pboxGraph.DrawRectangle(g, drawPt, Color.Green);
            }
            //绘制墩柱连接杆件（不带截面）
            var copingInfoList = GetDgvColumnCrossBeamInfo();
            // maxheight builds up a running sum of columnSet and is used as the x offset of each
            // column, not as a height. For this, columnSet needs at least as many entries as there
            // are cross-beam infos.
            float maxheight = 0; int count = 0;
            foreach (var copingInfo in copingInfoList)
            {
                // Entry k's x is the sum of columnSet[0..k]. For example, with columnSet = [10,
                // 20], the first info is placed at 10 and the second at 30, each shifted by
                // deckStartPos - archStartPos.
                maxheight = maxheight + columnSet[count];
                var connectEleHeights = PreviewSets(copingInfo.arrangeStr);
                float height = 0;
                for (int i = 0; i < connectEleHeights.Count; i++)
                {
                    height += connectEleHeights[i];
                    // height is the running sum of the values PreviewSets returns, so each marker
                    // sits lower by the cumulative amount. For example, values 2 and 3 put markers
                    // 2 and 5 below archShiGao - distanceArchAndDeck.
                    Point3D drawConnect = new Point3D((maxheight + deckStartPos - archStartPos), (archShiGao - distanceArchAndDeck) - height, 0);
                    pboxGraph.DrawSpecialRectangle(g, drawConnect, Color.Green);
                }
                count = count + 1;
            }
        }
        /// <summary>
        /// boxBiers控件渲染事件，用于绘制墩柱那部分的白模
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void pboxBiers_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            // Same setup as pboxBents_Paint: a drawing area the size of pictureBox3 and a call to
            // GetArchParas before any geometry is read.
            PboxGraph pboxGraph = new PboxGraph(new Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Size.Height), false);
            GetArchParas();
            List<Edge> allEdges = new List<Edge>();//储存所有的绘图边
            List<Edge> archEdges = new List<Edge>();//储存拱肋绘图边
            List<Point3D> beamPts = new List<Point3D>();//储存拱梁控制点，以便用不同颜色绘制
            List<Point3D> otherPts = new List<Point3D>();//储存拱梁外的控制点，以便用不同颜色绘制
            List<Edge> lassoEdges = new List<Edge>();//储存拱梁绘图边，以便用不同颜色绘制
            List<Edge> columnEdges = new List<Edge>();//储存立柱绘图边，以便用不同颜色绘制
            List<Edge> pierEdges = new List<Edge>();//储存墩柱绘图边，以便用不同颜色绘制
            foreach (var item in Elements)//添加全部边与拱肋边
            {
                allEdges.AddRange(item.EdgeList);
                if (item.GetType() == typeof(DetailOneCrossBeam))
                {
                    beamPts.AddRange(item.PtList);
                }
                else if (item.GetType() == typeof(DetailLasso))
                {
                    lassoEdges.AddRange(item.EdgeList);
                }
                else if (item.GetType() == typeof(DetailOneColumn))
                {
                    columnEdges.AddRange(item.EdgeList);
                }
                else if(item.GetType() == typeof(DetailOnePier))
                {
                    pierEdges.AddRange(item.EdgeList);
                }
                else
                {
                    otherPts.AddRange(item.PtList);
                }
                if (item.GetType() == typeof(DetailOneArch))
                {
                    archEdges.AddRange(item.EdgeList);
                }
                //绘制墩柱连接杆件（不带截面）
                var copingInfoList = GetDgvColumnCrossBeamInfo();
                // The same connection-marker placement as in pboxBents_Paint: x from the running
                // sum of columnSet, y stepping down by the cumulative values from PreviewSets.
                float maxheight = 0; int count = 0;
                foreach (var copingInfo in copingInfoList)
                {
                    maxheight = maxheight + columnSet[count];
                    var connectEleHeights = PreviewSets(copingInfo.arrangeStr);
                    float height = 0;
                    for (int i = 0; i < connectEleHeights.Count; i++)
                    {
                        height += connectEleHeights[i];
                        Point3D drawConnect = new Point3D((maxheight + deckStartPos - archStartPos), (archShiGao - distanceArchAndDeck) - height, 0);
                        pboxGraph.DrawSpecialRectangle(g, drawConnect, Color.Green);
                    }
                    count = count + 1;
                }
            }
            pboxGraph.GetDrawingEdge(allEdges);
            foreach (var curEdge in pboxGraph.allEdges)//绘制白膜
            {
                pboxGraph.DrawLine(g, curEdge, false);
            }
            Point3D drawPt;
            foreach (var pt in otherPts)
            {
                drawPt = pt;
                // Unlike pboxBents_Paint, the other-element points are marked in green here.
                pboxGraph.DrawSpecialRectangle(g, drawPt, Color.Green);
            }
            foreach (var pt in beamPts)
            {
                drawPt = pt;
                pboxGraph.DrawRectangle(g, drawPt, Color.Green);
            }
            // Pier edges are drawn last with the flag set to true, after and on top of the white
            // model.
            foreach (var item in pierEdges)
            {
                pboxGraph.DrawLine(g, item, true);
            }
        }
        private void pBoxDeck_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            // Same setup as the other paint handlers; this one also sorts out deck edges.
            PboxGraph pboxGraph = new PboxGraph(new Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Size.Height), false);
            GetArchParas();
            List<Edge> allEdges = new List<Edge>();//储存所有的绘图边
            List<Edge> archEdges = new List<Edge>();//储存拱肋绘图边
            List<Point3D> beamPts = new List<Point3D>();//储存拱梁控制点，以便用不同颜色绘制
            List<Point3D> otherPts = new List<Point3D>();//储存拱梁外的控制点，以便用不同颜色绘制
            List<Edge> lassoEdges = new List<Edge>();//储存拱梁绘图边，以便用不同颜色绘制
            List<Edge> columnEdges = new List<Edge>();//储存立柱绘图边，以便用不同颜色绘制
            List<Edge> pierEdges = new List<Edge>();//储存墩柱绘图边，以便用不同颜色绘制
            List<Edge> deckEdges = new List<Edge>();//储存桥面边
            foreach (var item in Elements)//添加全部边与拱肋边
            {
                allEdges.AddRange(item.EdgeList);
                if (item.GetType() == typeof(DetailOneCrossBeam))
                {
                    beamPts.AddRange(item.PtList);
                }
                else if (item.GetType() == typeof(DetailLasso))
                {
                    lassoEdges.AddRange(item.EdgeList);
                }
                else if (item.GetType() == typeof(DetailOneColumn))
                {
                    columnEdges.AddRange(item.EdgeList);
                }
                else if (item.GetType() == typeof(DetailOnePier))
                {
                    pierEdges.AddRange(item.EdgeList);
                }
                else if (item.GetType() == typeof(DetailDeck))
                {
                    deckEdges.AddRange(item.EdgeList);
                }
                else
                {
                    otherPts.AddRange(item.PtList);
                }
                if (item.GetType() == typeof(DetailOneArch))
                {
                    archEdges.AddRange(item.EdgeList);
                }
            }
            pboxGraph.GetDrawingEdge(allEdges);
            foreach (var curEdge in pboxGraph.allEdges)//绘制白膜
            {
                pboxGraph.DrawLine(g, curEdge, false);
            }
            Point3D drawPt;
            foreach (var pt in otherPts)
            {
                drawPt = pt;
                pboxGraph.DrawSpecialRectangle(g, drawPt, Color.Green);
            }
            foreach (var pt in beamPts)
            {
                drawPt = pt;
                pboxGraph.DrawRectangle(g, drawPt, Color.Green);
            }
            //绘制桥面
            foreach (var item in deckEdges)
            {
                // Deck edges are drawn with the flag set to true after the white model and the
                // point markers, so they show on top.
                pboxGraph.DrawLine(g, item, true);
            }
            //绘制墩柱连接杆件（不带截面）
            var copingInfoList = GetDgvColumnCrossBeamInfo();
            // The same connection-marker placement as in the other two previews, drawn last.
            float maxheight = 0; int count = 0;
            foreach (var copingInfo in copingInfoList)
            {
                maxheight = maxheight + columnSet[count];
                var connectEleHeights = PreviewSets(copingInfo.arrangeStr);
                float height = 0;
                for (int i = 0; i < connectEleHeights.Count; i++)
                {
                    height += connectEleHeights[i];
                    Point3D drawConnect = new Point3D((maxheight + deckStartPos - archStartPos), (archShiGao - distanceArchAndDeck) - height, 0);
                    pboxGraph.DrawSpecialRectangle(g, drawConnect, Color.Green);
                }
                count = count + 1;
            }
        }
        #endregion
    }
}
