/*
 * Holds the raw input for a multi-span arch bridge: the entry strings, the chosen sections and
 * materials, and the row lists read from the setting grids. The constructor stores every value
 * first and validates afterwards, because TextBoxCheck and DataGridViewsCheck read the stored
 * strings. The text check throws at once when archSetStr or lassoSetStr gives fewer than two
 * numbers. Every other problem is appended as a line to the inherited str, so one pass can report
 * several entries. The grid check adds a heading before each grid's messages.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace BRD
{
    /// <summary>
    /// 多跨下承式拱桥的原始数据
    /// </summary>
    [Serializable]//标记了可序列化
    public class ManyDownInputData : InputData
    {
        public AxisType archAxisType;//拱轴类型
        public Section archCrossBeamSection;
        public List<Section> deckSections;//桥面系截面
        public Material deckMaterial;
        public Material archCrossBeamMaterial;



        /// <summary>
        /// These fields keep the caller's list objects. The DataGridView controls passed to the
        /// constructor are not stored; they are only checked.
        /// </summary>
        public List<DgvLassoInfo> lassoInfoList;
        public List<DgvArchInfo> archInfoList;
        public List<DgvCopingInfo> copingInfoList;
        public List<DgvPierInfo> pierInfoList;

        /// <summary>
        /// These are the raw text entries. TextBoxCheck tests their format but does not convert
        /// them.
        /// </summary>
        public string archSetStr;
        public string lassoSetStr;
        public string archCrossBeamSetStr;
        public string archShiGaoStr;
        public string archPiecesStr;
        public string archDistanceStr;
        public string startPosOfBrdStr;
        public string pierHoriCountStr;
        public string pierHoriDisStr;
        public string archMaxULStr;
        public string deckMaxULStr;
        //桥面系横向联系个数
        public string deckHoriCountStr;
        public string deckHoriDisStr;

        public ManyDownInputData(string archSetStr, string lassoSetStr,
            string archCrossBeamSetStr, string archShiGaoStr, string archPiecesStr, string archDistanceStr,
            string startPosOfBrdStr, string pierHoriCountStr, string pierHoriDisStr,
            string archMaxULStr, string deckMaxULStr, 
            string deckHoriCountStr, string deckHoriDisStr,
            AxisType archAxisType,List<Section> deckSections,
            Section archCrossBeamSection, Material deckMaterial, Material archCrossBeamMaterial,
            List<DgvLassoInfo> lassoInfoList, List<DgvArchInfo> archInfoList, List<DgvCopingInfo> copingInfoList,
            List<DgvPierInfo> pierInfoList,
            List<Material> materialList, List<Section> sectionList,
            int sectionDeleteCount, int materialDeleteCount,
            System.Windows.Forms.DataGridView dgvArchSet, System.Windows.Forms.DataGridView dgvLassoSet,
            System.Windows.Forms.DataGridView dgvCopingSet)//构造方法
        {
            //构造函数对应子类的域进行了初始化赋值
            this.archSetStr = archSetStr;
            this.lassoSetStr = lassoSetStr;
            this.archCrossBeamSetStr = archCrossBeamSetStr;
            this.archShiGaoStr = archShiGaoStr;
            this.archPiecesStr = archPiecesStr;
            this.archDistanceStr = archDistanceStr;
            this.startPosOfBrdStr = startPosOfBrdStr;
            this.archMaxULStr = archMaxULStr;
            this.deckMaxULStr = deckMaxULStr;
            this.deckSections = deckSections;
            this.archCrossBeamSection = archCrossBeamSection;
            this.deckMaterial = deckMaterial;
            this.archCrossBeamMaterial = archCrossBeamMaterial;
            this.lassoInfoList = lassoInfoList;
            this.archInfoList = archInfoList;
            this.copingInfoList = copingInfoList;
            this.pierInfoList = pierInfoList;
            this.archAxisType = archAxisType;

            this.pierHoriCountStr = pierHoriCountStr;
            this.pierHoriDisStr = pierHoriDisStr;
            this.deckHoriCountStr = deckHoriCountStr;
            this.deckHoriDisStr = deckHoriDisStr;

            // MaterialList, SectionList and the two delete counts are members of the base
            // InputData and are filled here like the local fields.
            MaterialList = materialList;
            SectionList = sectionList;
            SectionDeleteCount = sectionDeleteCount;
            MaterialDeleteCount = materialDeleteCount;

            // The checks run last because they read the fields set above. If TextBoxCheck throws,
            // the constructor fails and DataGridViewsCheck never runs.
            TextBoxCheck();//文本框合法性检查
            DataGridViewsCheck(dgvArchSet, dgvLassoSet, dgvCopingSet);
        }
        /// <summary>
        /// 文本框合法性检查
        /// </summary>
        protected override void TextBoxCheck()//文本框合法性检查
        {
            //拱圈数量字符串至少要有两个数
            List<float> archSpansValueList = OrganizeComponent.GetValueFromStr(archSetStr);
            // This throws instead of appending to str, so none of the format checks below run when
            // it fails.
            if (archSpansValueList.Count < 2) { throw new Exception("拱圈数量必须大于1"); }
            //吊杆字符串也至少两个数
            List<float> lassoSpansValueList = OrganizeComponent.GetValueFromStr(lassoSetStr);
            if (lassoSpansValueList.Count < 2) { throw new Exception("吊杆数量必须大于1"); }

            #region 输入参数合法性检查

            //起点桩号必须是数字
            if (!RegularJudge.IsValidString(startPosOfBrdStr, @"^(-?\d+)(\.\d+)?$"))
            {
                // Messages are appended rather than thrown, so several bad entries produce several
                // lines. This pattern allows an optional minus sign and an optional fractional
                // part: "-12.5" and "300" pass, while ".5" and "+3" fail.
                str += "起点桩号必须为数字!\n";
            }
            //拱圈矢高必须是正数
            if (!RegularJudge.IsValidString(archShiGaoStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                // Positive-number pattern: "0.5" and "12" pass, while "0", "0.00" and "05" fail.
                str += "拱圈矢高必须为正数!\n";
            }
            //拱圈间距必须为非负数
            if (!RegularJudge.IsValidString(archDistanceStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                // Non-negative pattern: "0", "2" and "2.5" pass, while "-1" and ".5" fail.
                str += "拱圈间距必须为非负数!\n";
            }
            //桥墩横向间距必须为非负数
            if (!RegularJudge.IsValidString(pierHoriDisStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "桥墩横向间距必须为非负数!\n";
            }
            //桥墩横向段数必须为正整数
            if (!RegularJudge.IsValidString(pierHoriCountStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                // Positive-integer pattern: "1" and "12" pass, while "0", "01" and "1.0" fail.
                str += "桥墩横向段数必须为正整数!\n";
            }
            //拱圈最大单元长度必须为正数!
            if (!RegularJudge.IsValidString(archMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "拱圈最大单元长度必须为正数!\n";
            }
            //桥面系横向段数必须为正整数
            if (!RegularJudge.IsValidString(deckHoriCountStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                str += "桥面系横向段数必须为正整数!\n";
            }
            //桥面系横向间距必须为非负数
            if (!RegularJudge.IsValidString(deckHoriDisStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "桥面系横向间距必须为非负数!\n";
            }
            //桥面系最大单元长度必须为正数!
            if (!RegularJudge.IsValidString(deckMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "桥面系最大单元长度必须为正数!\n";
            }
            //拱圈片数必须为正整数!!
            if (!RegularJudge.IsValidString(archPiecesStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                str += "拱圈片数必须为正整数!\n";
            }
            #endregion
        }

        /// <summary>
        /// 重构后的数据表格合法性检测方法
        /// </summary>
        /// <param name="dgvArchSet">拱圈设置的DataGridView</param>
        /// <param name="dgvLassoSet">吊杆设置的DataGridView</param>
        /// <param name="dgvCopingSet">盖梁设置的DataGridView</param>
        public void DataGridViewsCheck(
            System.Windows.Forms.DataGridView dgvArchSet, System.Windows.Forms.DataGridView dgvLassoSet,
             System.Windows.Forms.DataGridView dgvCopingSet)
        {
            // A non-empty result from SingleDataGridViewCheck gets a heading line naming the grid,
            // followed by the result from a second call. An empty result adds nothing.
            if (SingleDataGridViewCheck(dgvArchSet) != "")
            {
                str += "拱圈设置表格:\n";
                str += SingleDataGridViewCheck(dgvArchSet);
            }
            if (SingleDataGridViewCheck(dgvLassoSet) != "")
            {
                str += "吊杆设置表格:\n";
                str += SingleDataGridViewCheck(dgvLassoSet);
            }

            if (SingleDataGridViewCheck(dgvCopingSet) != "")
            {
                str += "盖梁设置表格:\n";
                str += SingleDataGridViewCheck(dgvCopingSet);
            }
        }
    }
}
