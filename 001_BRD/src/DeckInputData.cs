/*
 * Gathers the arch-deck form's inputs (raw text-box strings, grid row lists, sections and
 * materials) into one serializable object and validates them as it is built. The full constructor
 * copies every value, then runs DataGridViewsCheck and TextBoxCheck. These append readable
 * messages to the inherited str field instead of throwing, so the caller inspects str afterwards
 * to decide whether the input is usable. Numeric inputs stay as strings here; only their format is
 * checked.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.Windows.Forms;

namespace BRD
{
    /// <summary>
    /// Serializable lets the object be saved together with its grid lists, sections and materials.
    /// The parameterless constructor creates an instance without running any checks.
    /// </summary>
    [Serializable]
    public class DeckInputData :InputData
    {
        public List<DgvColumnInfo> dgv1;            //dgv1: 用于存储立柱的dgv3列信息
        public List<DgvColumnCrossBeamInfo> dgv2;   //dgv2: 用于存储立柱间横系梁的dgv4列信息
        public List<DgvCopingInfo> dgv3;            //dgv3: 用于存储盖梁的dgv5列信息

        public Section archSection1;                 //拱圈信息——截面
        public Section archCrossBeamSection;            //桥面系信息——截面
        public List<Section> deckSections;           //立柱盖梁信息——截面

        public Material archMaterial;                 //拱圈信息——材料
        public Material deckMaterial;                 //立柱盖梁信息——材料
        public Material archCrossBeamMaterial;          //立柱盖梁信息——材料

        /// <summary>
        /// Dimensional inputs are kept exactly as typed; this class never converts them to numbers.
        /// </summary>
        public string columnVerticalSetStr;       //立柱间距
        public string spanLengthStr;    //拱圈规格跨度
        public string spanHeightStr;     //拱圈规格矢高
        public string archPiecesStr;    //拱圈规格片数
        public string archCrossBeamSetStr;    //每片拱圈横系梁道数
        public string distanceArchsStr;     //拱圈间距
        public string distanceArchAndDeckStr;    //拱面和桥面距离
        public string startPosOfArchStr;      //拱圈起点桩号
        public string startPosOfDeckStr;        //桥面系起点桩号
        public string archMaxULStr;     //拱圈最大单元长度
        public string deckLengthStr;    //桥面系长度
        public string deckMaxULStr;    //桥面系最大单元长度
        public string columnMaxULStr;   //立柱最大单元长度
        public string deckHoriCountStr;   //桥面系横向段数
        public string deckHoriDisStr;   //桥面系横向间距
        
        /// <summary>
        /// 该构造函数用于序列化
        /// </summary>
        public DeckInputData()
        { 
        }
        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="columnVerticalSetStr">立柱间距</param>
        /// <param name="spanLengthStr">拱圈规格跨度</param>
        /// <param name="spanHeightStr">拱圈规格矢高</param>
        /// <param name="archPiecesStr">拱圈规格片数</param>
        /// <param name="archCrossBeamSetStr">每片拱圈横系梁道数</param>
        /// <param name="distanceArchsStr">拱圈间距</param>
        /// <param name="distanceArchAndDeckStr">拱面和桥面距离</param>
        /// <param name="startPosOfArchStr">拱圈起点桩号</param>
        /// <param name="startPosOfDeckStr">桥面系起点桩号</param>
        /// <param name="archMaxULStr">拱圈最大单元长度</param>
        /// <param name="deckLengthStr">桥面系长度</param>
        /// <param name="deckMaxULStr">桥面系最大单元长度</param>
        /// <param name="columnMaxULStr">立柱最大单元长度</param>
        /// <param name="deckHoriCountStr">桥面系横向段数</param>
        /// <param name="deckHoriDisStr">桥面系横向间距</param>
        /// <param name="dgv1">用于存储立柱的dgv3列信息</param>
        /// <param name="dgv2">用于存储立柱间横系梁的dgv4列信息</param>
        /// <param name="dgv3">用于存储盖梁的dgv5列信息</param>
        public DeckInputData(string columnVerticalSetStr,string spanLengthStr,string spanHeightStr,string archPiecesStr,
                             string archCrossBeamSetStr,string distanceArchsStr,string distanceArchAndDeckStr,string startPosOfArchStr,
                             string startPosOfDeckStr,string archMaxULStr,string deckLengthStr,string deckMaxULStr, 
            string columnMaxULStr,string deckHoriCountStr,string deckHoriDisStr,
                             List<DgvColumnInfo> dgv1, List<DgvColumnCrossBeamInfo> dgv2, List<DgvCopingInfo> dgv3,
                             Section archSection1, Section archCrossBeamSection, List<Section> deckSections, 
                             Material archCrossBeamMaterial, Material archMaterial, Material deckMaterial,List<Material> materialList,
                             List<Section> sectionList, int sectionDeleteCount,int materialDeleteCount,
            DataGridView dgvColumnSet,DataGridView dgvColumnCrossBeam,DataGridView dgvCopingSet)
        {
            // The parameter list orders the materials as cross beam, arch, deck, which differs
            // from the field declarations, so positional callers must follow the parameter order.
            this.columnVerticalSetStr = columnVerticalSetStr;
            this.spanLengthStr = spanLengthStr;
            this.spanHeightStr = spanHeightStr;
            this.archPiecesStr = archPiecesStr;
            this.archCrossBeamSetStr = archCrossBeamSetStr;
            this.distanceArchsStr = distanceArchsStr;
            this.distanceArchAndDeckStr = distanceArchAndDeckStr;
            this.startPosOfArchStr = startPosOfArchStr;
            this.startPosOfDeckStr = startPosOfDeckStr;
            this.archMaxULStr = archMaxULStr;
            this.deckLengthStr = deckLengthStr;
            this.deckMaxULStr = deckMaxULStr;
            this.columnMaxULStr = columnMaxULStr;
            this.deckHoriCountStr = deckHoriCountStr;
            this.deckHoriDisStr = deckHoriDisStr;

            // These four members are declared in the base class and are set here so the saved
            // object carries them.
            this.MaterialList = materialList;
            this.SectionList = sectionList;
            this.SectionDeleteCount = sectionDeleteCount;
            this.MaterialDeleteCount = materialDeleteCount;

            this.dgv1 = dgv1;
            this.dgv2 = dgv2;
            this.dgv3 = dgv3;
            this.archSection1 = archSection1;
            this.archMaterial = archMaterial;
            this.deckSections = deckSections;
            this.deckMaterial = deckMaterial;
            this.archCrossBeamMaterial = archCrossBeamMaterial;
            this.archCrossBeamSection = archCrossBeamSection;

            // Validation runs only after every field is assigned, because both checks read the
            // fields. Grid messages land in str ahead of text-box messages. The DataGridView
            // controls are only inspected and never stored, so a saved object holds no controls.
            DataGridViewsCheck(dgvColumnSet, dgvColumnCrossBeam, dgvCopingSet);
            TextBoxCheck();
            
        }
        /// <summary>
        /// 检查文本框输入数据
        /// </summary>
        protected override void TextBoxCheck()
        {
            // The positive-number pattern accepts "12", "3.5" and "0.25" and rejects "0", "0.00",
            // "012", "5.", ".5" and any sign. The negative lookahead is what rules out a fraction
            // made only of zeros. Each failed check appends its own line, so all problems are
            // reported together.
            if (!RegularJudge.IsValidString(this.spanLengthStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "拱圈跨度必须为正数!\n";
            if (!RegularJudge.IsValidString(this.spanHeightStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "拱圈矢高必须为正数!\n";
            // This pattern accepts "0" and leading zeros such as "007".
            if (!RegularJudge.IsValidString(this.archPiecesStr, @"^\d+$"))
                str += "拱圈片数必须为非负整数!\n";
            if (!RegularJudge.IsValidString(this.distanceArchsStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "拱圈间距必须为正数!\n";
            if (!RegularJudge.IsValidString(this.distanceArchAndDeckStr,@"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "拱顶和桥面间距必须为正数!\n";
            // Station values may be zero or negative, as in "-12.5", but a plus sign or an
            // exponent is rejected.
            if (!RegularJudge.IsValidString(this.startPosOfArchStr, @"^(-?\d+)(\.\d+)?$"))
                str += "拱圈起点桩号必须为数字!\n";
            if (!RegularJudge.IsValidString(this.startPosOfDeckStr, @"^(-?\d+)(\.\d+)?$"))
                str += "桥面系起点桩号必须为数字!\n";
            if (!RegularJudge.IsValidString(this.archMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "拱圈最大单元长度必须为正数!\n";
            if (!RegularJudge.IsValidString(this.deckLengthStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "桥面系长度必须为正数!\n";
            // Accepts positive integers without a leading zero: "10" passes, while "0" and "05"
            // fail.
            if (!RegularJudge.IsValidString(this.deckHoriCountStr,@"^[1-9][0-9]*[0-9]*$"))
                str += "桥面系横向段数必须为正整数!\n";
            // Unlike the other spacing inputs, zero is allowed here ("0", "2.5"); a sign or a bare
            // decimal point is rejected.
            if (!RegularJudge.IsValidString(this.deckHoriDisStr,@"^((\d+)|(\d+\.\d+))$"))
                str += "桥面系横向间距必须为非负数!\n";
            if (!RegularJudge.IsValidString(this.deckMaxULStr,@"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "桥面系最大单元长度必须为正数!\n";
            if (!RegularJudge.IsValidString(this.columnMaxULStr,@"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                str += "立柱最大单元长度必须为正数!\n";
        }
        /// <summary>
        /// Each grid's heading is appended only when that grid reports problems, and its messages
        /// follow directly beneath it.
        /// </summary>
        public void DataGridViewsCheck(DataGridView dgvColumnSet,
            DataGridView dgvColumnCrossBeam,DataGridView dgvCopingSet) 
        {
            // SingleDataGridViewCheck runs twice per grid, once to test and once to append, so it
            // must return the same text for the same grid state; an empty string means no
            // problems.
            if (SingleDataGridViewCheck(dgvColumnSet) != "")
            {
                str += "立柱设置表格:\n";
                str += this.SingleDataGridViewCheck(dgvColumnSet);
            }
            if (SingleDataGridViewCheck(dgvColumnCrossBeam) != "")
            {
                str += "立柱间横系梁设置表格:\n";
                str += this.SingleDataGridViewCheck(dgvColumnCrossBeam);
            }
            if (SingleDataGridViewCheck(dgvCopingSet) != "")
            {
                str += "盖梁设置表格:\n";
                str += this.SingleDataGridViewCheck(dgvCopingSet);
            }
        }
    }
}
