/*
 * Holds the raw input for a multi-span arch bridge whose layout includes columns, cross beams
 * between columns, copings, piers and arches. It keeps entry strings for stations, spacing,
 * lengths, maximum unit lengths and lateral counts, plus chosen sections and materials and rows
 * from five setting grids. The constructor stores everything first and validates afterwards,
 * because both checks read the stored values. TextBoxCheck throws only when archSpansStr gives
 * fewer than two numbers; all other format problems are appended to the inherited str.
 * DataGridViewsCheck then adds the messages of four grids, each under its own heading.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace BRD
{
    /// <summary>
    /// 多跨上承式拱桥的原始数据
    /// </summary>
    [Serializable]//标记了可序列化
    public class ManyUpInputData:InputData
    {
        /// <summary>
        /// The ...Str fields hold text exactly as entered. This class converts none of them;
        /// archSpansStr is parsed only to count its values.
        /// </summary>
        public string archSpansStr;
        
        public string archCrossBeamSetStr;

        public string startPosOfDeckStr;

        public string startPosOfArchStr;

        public string archShiGaoStr;

        public string archDistanceStr;

        public string distanceArchAndDeckStr;

        public string deckLengthStr;

        public string archMaxULStr;

        public string deckMaxULStr;

        public string columnMaxULStr;

        public string archPiecesStr;

        public string columnSetStr;
        /// <summary>
        ///桥面系横向联系个数
        /// </summary>
        public string deckHoriCountStr;

        public string deckHoriDisStr;

        public string pierHoriCountStr;

        public string pierHoriDisStr;
        
        public Material CrossBeamMaterial;
        public Material DeckMaterial;
        public Section CrossBeamSection;

        public List<Section> deckSections;

        /// <summary>
        /// These fields keep the caller's list objects, so changes made to those lists after
        /// construction are visible here.
        /// </summary>
        public List<DgvColumnInfo> dgv1;//立柱设置
        public List<DgvColumnCrossBeamInfo> dgv2;//立柱间横系梁设置
        public List<DgvCopingInfo> dgv3;//盖梁设置
        public List<DgvPierInfo> dgv4;//桥墩设置
        public List<DgvArchInfo> dgv5;//拱圈设置

        /// <summary>
        /// 此处需要检查所有参数的输入是否合法，如果参数不合法可以在数据类里收集信息 如果参数都合法，则进行各种赋值
        /// </summary>
        /// <param name="archSpansStr">拱圈数量字符串</param>
        /// <param name="columnSetStr">立柱设置字符串</param>
        /// <param name="archCrossBeamSetStr">横梁设置字符串</param>
        /// <param name="startPosOfDeckStr">桥面系起点桩号字符串</param>
        /// <param name="startPosOfArchStr">拱起点桩号字符串</param>
        /// <param name="archShiGaoStr">拱矢高设置字符串</param>
        /// <param name="archDistanceStr">拱间距设置字符串</param>
        /// <param name="distanceArchAndDeckStr">拱顶和桥面的间距</param>
        /// <param name="deckLengthStr">桥面系长度设置字符串</param>
        /// <param name="archMaxULStr">拱圈中最大的单元长度设置字符串</param>
        /// <param name="deckMaxULStr">桥面系中最大的单元长度设置字符串</param>
        /// <param name="columnMaxULStr">立柱中最大的单元长度设置字符串</param>
        /// <param name="archPiecesStr">拱圈片数设置字符串</param>
        /// <param name="deckHoriCountStr">桥面系横向设置字符串</param>
        /// <param name="deckHoriDisStr">桥面系横向间距设置字符串</param>
        /// <param name="pierHoriCountStr">桥墩横向设置字符串</param>
        /// <param name="pierHoriDisStr">桥墩横向间距设置字符串</param>
        /// <param name="CrossBeamMaterial">横梁材料</param>
        /// <param name="DeckMaterial">桥面板材料</param>
        /// <param name="CrossBeamSection">横梁截面</param>
        /// <param name="deckSections">桥面系截面</param>
        /// <param name="dgv1">立柱设置表</param>
        /// <param name="dgv2">立柱间横梁设置表</param>
        /// <param name="dgv3">盖梁设置表</param>
        /// <param name="dgv4">桥墩设置表</param>
        /// <param name="dgv5">拱圈设置表</param>
        /// <param name="dgvArchSet">拱圈设置的DataGridView</param>
        /// <param name="dgvColumnSet">立柱设置的DataGridView</param>
        /// <param name="dgvColumnCrossBeam">立柱间横梁设置的DataGridView</param>
        /// <param name="dgvCopingSet">盖梁设置的DataGridView</param>
        public ManyUpInputData(string archSpansStr,string columnSetStr,
            string archCrossBeamSetStr, string startPosOfDeckStr,
            string startPosOfArchStr, string archShiGaoStr, string archDistanceStr, string distanceArchAndDeckStr, string deckLengthStr,
            string archMaxULStr, string deckMaxULStr, string columnMaxULStr, string archPiecesStr,
            string deckHoriCountStr, string deckHoriDisStr,
                        string pierHoriCountStr, string pierHoriDisStr,
            Material CrossBeamMaterial, Material DeckMaterial, Section CrossBeamSection, List<Section> deckSections,
            List<DgvColumnInfo> dgv1, List<DgvColumnCrossBeamInfo> dgv2,
            List<DgvCopingInfo> dgv3, List<DgvPierInfo> dgv4, List<DgvArchInfo> dgv5,
            List<Material> materialList, List<Section> sectionList,
            int sectionDeleteCount, int materialDeleteCount,
            System.Windows.Forms.DataGridView dgvArchSet, System.Windows.Forms.DataGridView dgvColumnSet,
            System.Windows.Forms.DataGridView dgvColumnCrossBeam, System.Windows.Forms.DataGridView dgvCopingSet) //构造方法
        {
            // Fields are assigned one-to-one from the parameters. The four DataGridView arguments
            // are not stored and serve only the checks at the end.
            this.archSpansStr = archSpansStr;
            this.columnSetStr = columnSetStr;
            this.archCrossBeamSetStr = archCrossBeamSetStr;
            this.startPosOfDeckStr = startPosOfDeckStr;
            this.startPosOfArchStr = startPosOfArchStr;
            this.archShiGaoStr = archShiGaoStr;
            this.archDistanceStr = archDistanceStr;
            this.distanceArchAndDeckStr = distanceArchAndDeckStr;
            this.deckLengthStr = deckLengthStr;
            this.archMaxULStr = archMaxULStr;
            this.deckMaxULStr = deckMaxULStr;
            this.columnMaxULStr = columnMaxULStr;
            this.archPiecesStr = archPiecesStr;
            this.deckHoriCountStr = deckHoriCountStr;
            this.deckHoriDisStr = deckHoriDisStr;
            this.pierHoriCountStr = pierHoriCountStr;
            this.pierHoriDisStr = pierHoriDisStr;
            this.CrossBeamMaterial = CrossBeamMaterial;
            this.DeckMaterial = DeckMaterial;
            this.CrossBeamSection = CrossBeamSection;
            this.deckSections = deckSections;

            // These are members of the base InputData, set alongside the local fields.
            MaterialList = materialList;
            SectionList = sectionList;
            SectionDeleteCount = sectionDeleteCount;
            MaterialDeleteCount = materialDeleteCount;

            this.dgv1 = dgv1;
            this.dgv2 = dgv2;
            this.dgv3 = dgv3;
            this.dgv4 = dgv4;
            this.dgv5 = dgv5;

            //通过输入的字符串判断是否合法   
            TextBoxCheck();
            // This runs after TextBoxCheck. If that threw for too few arch spans, this line is
            // never reached and the object is not created.
            DataGridViewsCheck(dgvArchSet, dgvColumnSet, dgvColumnCrossBeam, dgvCopingSet);
        }

        /// <summary>
        /// Collects format errors for the text entries in a fixed order, so messages appear in str
        /// in that order. It throws before any of them if archSpansStr yields fewer than two
        /// values, for example a single span.
        /// </summary>
        protected override void TextBoxCheck()
        {
            //拱圈数量字符串至少要有两个数
            List<float> archSpansValueList = OrganizeComponent.GetValueFromStr(archSpansStr);
            // Example: an archSpansStr that parses to one value throws here, so no format message
            // is recorded at all.
            if (archSpansValueList.Count < 2) { throw new Exception("拱圈数量必须大于1"); }

            #region 输入参数合法性检查
            
            //桥面系起点桩号必须是数字
            if (!RegularJudge.IsValidString(startPosOfDeckStr, @"^(-?\d+)(\.\d+)?$"))
            {
                // Both station entries use the signed-decimal pattern: "-20", "0" and "105.3"
                // pass, while "+5", "5." and ".5" fail.
                str += "桥面系起点桩号必须为数字!\n";
            }
            //拱起点桩号必须是数字
            if (!RegularJudge.IsValidString(startPosOfArchStr, @"^(-?\d+)(\.\d+)?$"))
            {
                str += "拱圈起点桩号必须为数字!\n";
            }
            //拱圈矢高必须是正数
            if (!RegularJudge.IsValidString(archShiGaoStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                // Positive-decimal pattern: zero in any form, such as "0" or "0.000", fails, and
                // so does a leading zero before digits such as "07". Values such as "0.25" and
                // "7.5" pass.
                str += "拱圈矢高必须为正数!\n";
            }
            //拱圈片数必须为正整数
            if (!RegularJudge.IsValidString(archPiecesStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                // Integer counts must start with a digit from 1 to 9, so "0", "03" and "2.0" fail
                // while "3" passes.
                str += "拱圈片数必须为正整数!\n";
            }
            //拱圈间距必须为非负数
            if (!RegularJudge.IsValidString(archDistanceStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                // Non-negative pattern: digits with an optional fractional part, so "0" and "0.0"
                // pass while "-1" and "1." fail.
                str += "拱圈间距必须为非负数!\n";
            }
            //拱顶和梁底的距离必须为非负数
            if (!RegularJudge.IsValidString(distanceArchAndDeckStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                // Zero is allowed here, unlike deckLengthStr below, which must be strictly
                // positive.
                str += "拱顶和桥面间距必须为非负数!\n";
            }
            //桥面系总长度必须为正数
            if (!RegularJudge.IsValidString(deckLengthStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "桥面系长度必须为正数!\n";
            }
            //拱圈最大单元长度必须为正数!
            if (!RegularJudge.IsValidString(archMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                // All three maximum-unit-length entries (arch, deck and column) need a strictly
                // positive value.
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
            //立柱最大单元长度必须为正数!
            if (!RegularJudge.IsValidString(columnMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "立柱最大单元长度必须为正数!\n";
            }
            //桥墩横向段数必须为正整数
            if (!RegularJudge.IsValidString(pierHoriCountStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                // The pier entries use the same count and spacing patterns as the deck entries
                // above.
                str += "桥墩横向段数必须为正整数!\n";
            }
            //桥墩横向间距必须为非负数
            if (!RegularJudge.IsValidString(pierHoriDisStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "桥墩横向间距必须为非负数!\n";
            }


            #endregion
        }
        /// <summary>
        /// 重构后的数据表格合法性检测方法
        /// </summary>
        /// <param name="dgvArchSet">拱圈设置的DataGridView</param>
        /// <param name="dgvColumnSet">立柱设置的DataGridView</param>
        /// <param name="dgvColumnCrossBeam">立柱间横梁设置的DataGridView</param>
        /// <param name="dgvCopingSet">盖梁设置的DataGridView</param>
        public void DataGridViewsCheck(
            System.Windows.Forms.DataGridView dgvArchSet, System.Windows.Forms.DataGridView dgvColumnSet,
            System.Windows.Forms.DataGridView dgvColumnCrossBeam, System.Windows.Forms.DataGridView dgvCopingSet)
        {
            // Each grid's result is tested for emptiness and, when not empty, fetched again and
            // appended after a heading naming that grid. The four grids are handled in a fixed
            // order, so their sections appear in str in that order.
            if (SingleDataGridViewCheck(dgvArchSet) != "")
            {
                str += "拱圈设置表格:\n";
                str += SingleDataGridViewCheck(dgvArchSet);
            }
            if (SingleDataGridViewCheck(dgvColumnSet) != "")
            {
                str += "立柱设置表格:\n";
                str += SingleDataGridViewCheck(dgvColumnSet);
            }
            if (SingleDataGridViewCheck(dgvColumnCrossBeam) != "")
            {
                str += "立柱间横系梁设置表格:\n";
                str += SingleDataGridViewCheck(dgvColumnCrossBeam);
            }
            if (SingleDataGridViewCheck(dgvCopingSet) != "")
            {
                str += "盖梁设置表格:\n";
                str += SingleDataGridViewCheck(dgvCopingSet);
            }
        }
    }
}
