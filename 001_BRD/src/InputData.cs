using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace BRD
{
    /// <summary>
    /// 各设计窗口输入数据的基类：构造时逐项检查，错误信息累积在 str 中。
    /// </summary>
    [Serializable]
    public class InputData
    {
        protected string str = "";
        public bool IsLiangGe;

        public List<Material> MaterialList;
        public List<Section> SectionList;
        public int SectionDeleteCount;
        public int MaterialDeleteCount;

        /// <summary>
        /// 全部检查信息，空串表示输入合格
        /// </summary>
        public string ErrorStr { get { return str; } }

        protected virtual void TextBoxCheck()
        {
        }

        /// <summary>
        /// 检查一个表格：汇总行（"1～n"）之外的每行，每格不得为空；
        /// 材料、截面格所引用的对象须仍在材料库、截面库中。
        /// </summary>
        public string SingleDataGridViewCheck(DataGridView dgv)
        {
            string result = "";
            for (int i = 0; i < dgv.Rows.Count; i++)
            {
                DataGridViewRow row = dgv.Rows[i];
                if (row.IsNewRow) continue;
                object first = row.Cells[0].Value;
                if (first != null && first.ToString().Contains("～")) continue;
                for (int j = 0; j < row.Cells.Count; j++)
                {
                    DataGridViewCell cell = row.Cells[j];
                    if (!cell.Visible) continue;
                    if (cell.Value == null || cell.Value.ToString().Trim() == "")
                    {
                        result += "第" + (i + 1) + "行" + dgv.Columns[j].HeaderText + "未输入!\n";
                        continue;
                    }
                    Material m = cell.Tag as Material;
                    if (m != null && MaterialList != null && !MaterialList.Contains(m))
                    {
                        result += "第" + (i + 1) + "行材料已从材料库删除!\n";
                    }
                    Section s = cell.Tag as Section;
                    if (s != null && SectionList != null && !SectionList.Contains(s))
                    {
                        result += "第" + (i + 1) + "行截面已从截面库删除!\n";
                    }
                }
            }
            return result;
        }
    }
}
