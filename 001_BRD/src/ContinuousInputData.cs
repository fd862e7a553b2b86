using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace BRD
{
    /// <summary>
    /// 连续梁桥（frmManyContinuous）的原始数据，构造时检查文本框和跨径表格，信息累积在 ErrorStr。
    /// </summary>
    [Serializable]
    public class ContinuousInputData : InputData
    {
        public string spanArrangeStr;
        public string startPosStr;
        public string maxULStr;
        public string horiCountStr;
        public string horiDisStr;

        public ContinuousInputData(string spanArrangeStr, string startPosStr, string maxULStr, string horiCountStr, string horiDisStr,
            List<Material> materialList, List<Section> sectionList, DataGridView dgvSpanSet)
        {
            this.spanArrangeStr = spanArrangeStr;
            this.startPosStr = startPosStr;
            this.maxULStr = maxULStr;
            this.horiCountStr = horiCountStr;
            this.horiDisStr = horiDisStr;
            MaterialList = materialList;
            SectionList = sectionList;
            TextBoxCheck();
            if (SingleDataGridViewCheck(dgvSpanSet) != "")
            {
                str += "跨径设置表格:\n";
                str += SingleDataGridViewCheck(dgvSpanSet);
            }
        }

        protected override void TextBoxCheck()
        {
            if (!RegularJudge.IsValidString(spanArrangeStr, "^([1-9][0-9]*@(\\d+)(\\.\\d+)?|(\\d+)(\\.\\d+)?)(,([1-9][0-9]*@(\\d+)(\\.\\d+)?|(\\d+)(\\.\\d+)?))*$"))
            {
                str += "跨径布置请按格式输入，如:20,30,20 或 3@20!\n";
            }
            if (!RegularJudge.IsValidString(startPosStr, @"^(-?\d+)(\.\d+)?$"))
            {
                str += "起点桩号必须为数字!\n";
            }
            if (!RegularJudge.IsValidString(maxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "最大单元长度必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(horiCountStr, @"^[1-9][0-9]*$"))
            {
                str += "横向段数必须为正整数!\n";
            }
            if (!RegularJudge.IsValidString(horiDisStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "横向间距必须为非负数!\n";
            }
        }
    }
}
