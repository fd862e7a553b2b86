/*
 * Provides the shared base for the structure-input dialogs. Confirm drives the flow: it rebuilds
 * basicElements through the virtual GetUnitGroupList and reports any exception in a message box.
 * On success it readies the docked view and clears the OpenGL drawing. It then raises
 * DeleClass.OnEvent first with inputData and then with the element list, and records the result in
 * allowClose. ShowAndLoad refills the combo boxes before showing the form modally. The dgvRefresh
 * overloads fill a grid from info objects and keep each row's section and material objects in the
 * cell Tags.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using openglFramework;

namespace BRD
{
    public class BasicForm : Form
    {
        //BasicElement列表
        public List<BasicElement> basicElements;
        //当前的BasicElement列表
        public List<BasicElement> preElements;

        /// <summary>
        /// Confirm sets this to false when it fails and to true only after both events have been
        /// raised, so it reflects the last Confirm.
        /// </summary>
        protected bool allowClose = false;
        public InputData inputData;
        /// <summary>
        /// Confirm copies this into inputData just before raising the event, so listeners see this
        /// form's value.
        /// </summary>
        protected bool IsLiangGe = false;

        public BasicForm()
        {
            // basicElements stays null until the first Confirm, while preElements exists from
            // construction.
            this.preElements = new List<BasicElement>();
            this.HelpButton = true;
            // The handler is virtual and empty here, so a derived form chooses what the help
            // button does.
            this.HelpButtonClicked += new System.ComponentModel.CancelEventHandler(this.frm_HelpButtonClicked);
        }

        //对上部结构数据进行确认
        public void Confirm()
        {
            // The list is rebuilt on every call, so elements from a previous Confirm never carry
            // over.
            try
            {
                //初始化单元组列表
                basicElements = new List<BasicElement>();
                GetUnitGroupList(); 
            }
            catch (Exception e)
            {
                // The choice is made on the message text. Each of the two matched texts gets a
                // short notice, and any other message is shown as it is.
                if (e.Message == "未将对象引用设置到对象的实例。")
                {
                    MessageBox.Show("未知错误！", "提示窗口", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else if (e.Message == "索引超出范围。必须为非负值并小于集合大小。\r\n参数名: index")
                {
                    MessageBox.Show("索引错误！", "提示窗口", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    MessageBox.Show(e.Message, "提示窗口", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                allowClose = false;
                // Returning here skips every view and event step below, so a failed Confirm leaves
                // the drawing and listeners untouched.
                return;
            }

            //对dockPanel进行操作
            BrModel.brm.dockPanelOperate();

            //获取当前窗口
            BrModel.brm.brdFormBox.GetBrdForm(this);

            //清理图形
            (BrModel.brm.currentControl as OpenGLControl).entities.Clear();
            (BrModel.brm.currentControl as OpenGLControl).labels.Clear();

            // The input data is raised before the element list, and the element list only after
            // the entities and labels are cleared. Listeners therefore draw into an empty view.
            inputData.IsLiangGe = this.IsLiangGe;
            DeleClass.OnEvent(inputData);

            //获得BasicElement列表
            DeleClass.OnEvent(basicElements);

            allowClose = true;
        }
        
        //获取单元组列表
        protected virtual void GetUnitGroupList()
        {
        }

        public virtual void cBoxItemsReLoad()
        {

        }

        //帮助
        public virtual void frm_HelpButtonClicked(object sender, EventArgs e)
        {
         
        }

        /// <summary>
        /// The items are reloaded before ShowDialog because ShowDialog blocks until the form
        /// closes.
        /// </summary>
        public void ShowAndLoad()
        {
            this.cBoxItemsReLoad();
            this.ShowDialog();
        }

        protected void dgvRefresh(List<DgvArchInfo> dgvInfos,ref DataGridView dgvArchSet)
        {
            // An empty list returns before Clear, so the grid keeps its old rows.
            if (dgvInfos.Count == 0) return;
            dgvArchSet.Rows.Clear();

            for (int i = 0; i < dgvInfos.Count; i++)
            {
                // After Clear the new row's index equals i, which is why Rows[i] addresses the row
                // just added.
                dgvArchSet.Rows.Add(dgvInfos[i].SetDgvRow());
                // The last cell holds the Section object and the second-to-last the Material, so
                // the objects travel with the displayed text.
                dgvArchSet.Rows[i].Cells[dgvArchSet.Rows[i].Cells.Count - 1].Tag = dgvInfos[i].Section;
                dgvArchSet.Rows[i].Cells[dgvArchSet.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Material;
            }
            // A trailing summary row holds the range of entries. For example, three entries give
            // "1～3" in its first cell.
            dgvArchSet.Rows.Add("1～" + dgvInfos.Count.ToString());
        }
        protected void dgvRefresh(List<DgvPierInfo> dgvInfos, ref DataGridView dgvPierSet)
        {
            if (dgvInfos.Count == 0) return;
            dgvPierSet.Rows.Clear();

            for (int i = 0; i < dgvInfos.Count; i++)
            {
                dgvPierSet.Rows.Add(dgvInfos[i].SetDgvRow());
                // Pier rows hold their section list one cell in from the end and the material two
                // cells in, unlike the other overloads.
                dgvPierSet.Rows[i].Cells[dgvPierSet.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Sections;
                dgvPierSet.Rows[i].Cells[dgvPierSet.Rows[i].Cells.Count - 3].Tag = dgvInfos[i].Material;
            }
            dgvPierSet.Rows.Add("1～" + dgvInfos.Count.ToString());
        }
        protected void dgvRefresh(List<DgvCopingInfo> dgvInfos, ref DataGridView dgvCopingSet)
        {
            if (dgvInfos.Count == 0) return;
            dgvCopingSet.Rows.Clear();

            for (int i = 0; i < dgvInfos.Count; i++)
            {
                dgvCopingSet.Rows.Add(dgvInfos[i].SetDgvRow());
                dgvCopingSet.Rows[i].Cells[dgvCopingSet.Rows[i].Cells.Count - 1].Tag = dgvInfos[i].Section;
                dgvCopingSet.Rows[i].Cells[dgvCopingSet.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Material;
            }
            dgvCopingSet.Rows.Add("1～" + dgvInfos.Count.ToString());
        }
        protected void dgvRefresh(List<DgvColumnCrossBeamInfo> dgvInfos, ref DataGridView dgvColumnCrossBeam)
        {
            if (dgvInfos.Count == 0) return;
            dgvColumnCrossBeam.Rows.Clear();

            for (int i = 0; i < dgvInfos.Count; i++)
            {
                dgvColumnCrossBeam.Rows.Add(dgvInfos[i].SetDgvRow());
                dgvColumnCrossBeam.Rows[i].Cells[dgvColumnCrossBeam.Rows[i].Cells.Count - 1].Tag = dgvInfos[i].Section;
                dgvColumnCrossBeam.Rows[i].Cells[dgvColumnCrossBeam.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Material;
            }
            dgvColumnCrossBeam.Rows.Add("1～" + dgvInfos.Count.ToString());
        }
        /// <summary>
        /// The previews draw a row whose layout the cell check rejected (its error text stays on
        /// the cell, and Confirm reports it) without cross beams.
        /// </summary>
        protected static List<float> PreviewSets(string arrangeStr)
        {
            try
            {
                // Any exception in parsing becomes an empty list, so callers get no values rather
                // than an error.
                return OrganizeComponent.GetValueFromStr(arrangeStr);
            }
            catch (Exception)
            {
                return new List<float>();
            }
        }
        protected void dgvRefresh(List<DgvLassoInfo> dgvInfos, ref DataGridView dgvLassoSet)
        {
            if (dgvInfos.Count == 0) return;
            dgvLassoSet.Rows.Clear();

            for (int i = 0; i < dgvInfos.Count; i++)
            {
                dgvLassoSet.Rows.Add(dgvInfos[i].SetDgvRow());
                dgvLassoSet.Rows[i].Cells[dgvLassoSet.Rows[i].Cells.Count - 1].Tag = dgvInfos[i].Section;
                dgvLassoSet.Rows[i].Cells[dgvLassoSet.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Material;
            }
            dgvLassoSet.Rows.Add("1～" + dgvInfos.Count.ToString());
        }
        protected void dgvRefresh(List<DgvColumnInfo> dgvInfos, ref DataGridView dgvColumnSet)
        {
            if (dgvInfos.Count == 0) return;
            dgvColumnSet.Rows.Clear();

            for (int i = 0; i < dgvInfos.Count; i++)
            {
                dgvColumnSet.Rows.Add(dgvInfos[i].SetDgvRow());
                dgvColumnSet.Rows[i].Cells[dgvColumnSet.Rows[i].Cells.Count - 1].Tag = dgvInfos[i].Section;
                dgvColumnSet.Rows[i].Cells[dgvColumnSet.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Material;
            }
            dgvColumnSet.Rows.Add("1～" + dgvInfos.Count.ToString());
        }
        
        protected void dgvRefresh(List<Section> sections, ref DataGridView dgvDeckHoriSet)
        {
            // Unlike the other overloads, this one clears first, so a list with no non-null
            // entries leaves the grid empty.
            dgvDeckHoriSet.Rows.Clear();
            // tmp counts the non-null entries. One gives a middle-beam row, and two give right
            // then left rows. Any other nonzero count gives right, middle and left rows from the first
            // three entries.
            int tmp = 0;
            for (int i = 0; i < sections.Count; i++)
            {
                if (sections[i] != null)
                {
                    tmp++;
                }
            }
            if (tmp == 1)
            {
                dgvDeckHoriSet.Rows.Add(new string[] { "中梁截面", sections[0].GetID_Name() });
                // The Section object goes in the Tag of the second cell, beside its displayed ID
                // and name.
                dgvDeckHoriSet.Rows[0].Cells[1].Tag = sections[0];
            }
            else if (tmp == 2)
            {
                dgvDeckHoriSet.Rows.Add(new string[] { "右边梁截面", sections[0].GetID_Name() });
                dgvDeckHoriSet.Rows.Add(new string[] { "左边梁截面", sections[1].GetID_Name() });
                dgvDeckHoriSet.Rows[0].Cells[1].Tag = sections[0];
                dgvDeckHoriSet.Rows[1].Cells[1].Tag = sections[1];
            }
            else if (tmp != 0)
            {
                dgvDeckHoriSet.Rows.Add(new string[] { "右边梁截面", sections[0].GetID_Name() });
                dgvDeckHoriSet.Rows.Add(new string[] { "中梁截面", sections[1].GetID_Name() });
                dgvDeckHoriSet.Rows.Add(new string[] { "左边梁截面", sections[2].GetID_Name() });
                dgvDeckHoriSet.Rows[0].Cells[1].Tag = sections[0];
                dgvDeckHoriSet.Rows[1].Cells[1].Tag = sections[1];
                dgvDeckHoriSet.Rows[2].Cells[1].Tag = sections[2];
            }
        }
    }
}
