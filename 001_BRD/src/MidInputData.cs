/*
 * Collects a bridge model's inputs: raw text values, the arch axis type, sections, materials and
 * row lists, plus the inherited material and section lists and delete counts. The constructor
 * stores everything and then validates it, appending a Chinese message for each failure to the
 * inherited str. TextBoxCheck tests the text values against number patterns, and
 * DataGridViewsCheck adds the problems found in five grids under one heading per grid. The grids
 * are only read for checking and are not stored.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace BRD
{
    [Serializable]
    public class MidInputData : InputData
    {
        public string archCrossBeamSetStr;

        public string startPosOfArchStr;
        public string archShiGaoStr;
        public string cloumnsetStr;
        public string lassosetStr;

        public string archSpanStr;
        public string archDistanceStr;
        public string startPosOfDeckStr;
        public string deckLengthStr;
        public string disBetArchAndDeckStr;

        public string archMaxULStr;
        public string deckMaxULStr;
        public string columnMaxULStr;

        public string archPiecesStr;
        public string deckHoriCountStr;
        public string deckHoriDisStr;

        public AxisType archAxisType;
        public Section archSection1;
        public Section archCrossBeamSection;
        public List<Section> deckSections;

        public Material archMaterial;
        public Material deckMaterial;
        public Material archCrossBeamMaterial;

        /// <summary>
        /// dgv1 to dgv5 hold row objects: lasso info, column info, column cross-beam info, and two
        /// lists of coping info.
        /// </summary>
        public List<DgvLassoInfo> dgv1;
        public List<DgvColumnInfo> dgv2;
        public List<DgvColumnCrossBeamInfo> dgv3;

        public List<DgvCopingInfo> dgv4;
        public List<DgvCopingInfo> dgv5;

        /// <summary>
        /// Reference arguments such as the sections and row lists are kept as the caller's own
        /// objects, so later changes to them show through here.
        /// </summary>
        public MidInputData(string archCrossBeamSetStr, string startPosOfArchStr, string archShiGaoStr,
            string archSpanStr, string archDistanceStr, string startPosOfDeckStr, string deckLengthStr,
            string disBetArchAndDeckStr, string archMaxULStr, string deckMaxULStr, string columnMaxULStr,
            string archPiecesStr, string cloumnsetStr, string lassosetStr, string deckHoriCountStr,
            string deckHoriDisStr, AxisType archAxisType, Section archSection1, List<Section> deckSections,
            Section archCrossBeamSection,
            Material archMaterial, Material deckMaterial, Material archCrossBeamMaterial,
            List<DgvLassoInfo> dgv1, List<DgvColumnInfo> dgv2, List<DgvColumnCrossBeamInfo> dgv3,
            List<DgvCopingInfo> dgv4, List<DgvCopingInfo> dgv5,
            List<Material> materialList, List<Section> sectionList, int sectionDeleteCount, int materialDeleteCount,
            DataGridView dgvLassoSet, DataGridView dgvColumnSet,
            DataGridView dgvLassoCoping, DataGridView dgvColumnCoping, DataGridView dgvColumnCrossBeam)
        {
            //string
            this.archCrossBeamSetStr = archCrossBeamSetStr;
            this.startPosOfArchStr = startPosOfArchStr;
            this.archShiGaoStr = archShiGaoStr;
            this.archSpanStr = archSpanStr;
            this.archDistanceStr = archDistanceStr;
            this.startPosOfDeckStr = startPosOfDeckStr;
            this.deckLengthStr = deckLengthStr;
            this.disBetArchAndDeckStr = disBetArchAndDeckStr;
            this.archMaxULStr = archMaxULStr;
            this.deckMaxULStr = deckMaxULStr;
            this.columnMaxULStr = columnMaxULStr;
            this.deckHoriCountStr = deckHoriCountStr;
            this.deckHoriDisStr = deckHoriDisStr;
            this.archPiecesStr = archPiecesStr;
            this.cloumnsetStr = cloumnsetStr;
            this.lassosetStr = lassosetStr;

            //other para
            this.archAxisType = archAxisType;
            this.archSection1 = archSection1;
            this.deckSections = deckSections;
            this.archCrossBeamSection = archCrossBeamSection;
            this.archMaterial = archMaterial;
            this.deckMaterial = deckMaterial;
            this.archCrossBeamMaterial = archCrossBeamMaterial;
            // MaterialList, SectionList and the two delete counts are inherited members, set from
            // the matching arguments.
            this.MaterialList = materialList;
            this.SectionList = sectionList;
            this.SectionDeleteCount = sectionDeleteCount;
            this.MaterialDeleteCount = materialDeleteCount;

            //dgv
            this.dgv1 = dgv1;
            this.dgv2 = dgv2;
            this.dgv3 = dgv3;
            this.dgv4 = dgv4;
            this.dgv5 = dgv5;

            // Both checks run after every field is assigned, because TextBoxCheck reads the stored
            // strings; each failing check adds its own line, so several problems are reported
            // together.
            TextBoxCheck();
            DataGridViewsCheck(dgvLassoSet, dgvColumnSet, dgvLassoCoping, dgvColumnCoping, dgvColumnCrossBeam);
        }

        protected override void TextBoxCheck()
        {

            // Station values use an optional minus sign, digits and an optional fraction, so
            // "-12.5" and "0" pass while ".5" and "1." fail.
            if (!RegularJudge.IsValidString(startPosOfArchStr, @"^(-?\d+)(\.\d+)?$"))
            {
                str += "拱圈起点桩号必须为数字!\n";
            }
            // The positive pattern takes a nonzero leading digit with an optional fraction, or
            // "0." followed by digits that are not all zero: "3", "2.50" and "0.05" pass, while
            // "0", "0.00" and "05" fail.
            if (!RegularJudge.IsValidString(archShiGaoStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "拱圈矢高必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(archSpanStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "拱圈跨径必须为正数!\n";
            }
            // Counts must start with a digit 1 to 9 followed by any digits, so "12" passes while
            // "0", "012" and "-3" fail.
            if (!RegularJudge.IsValidString(archPiecesStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                str += "拱圈片数必须为正整数!\n";
            }
            // The non-negative pattern allows digits with an optional fraction, so "0", "007" and
            // "0.0" pass while "-1" and ".5" fail.
            if (!RegularJudge.IsValidString(archDistanceStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "拱圈间距必须为非负数!\n";
            }
            if (!RegularJudge.IsValidString(startPosOfDeckStr, @"^(-?\d+)(\.\d+)?$"))
            {
                str += "桥面系起点桩号必须为数字!\n";
            }
            if (!RegularJudge.IsValidString(deckLengthStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "桥面系长度必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(deckHoriCountStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                str += "桥面系横向段数必须为正整数!\n";
            }
            if (!RegularJudge.IsValidString(deckHoriDisStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "桥面系横向间距必须为非负数!\n";
            }
            if (!RegularJudge.IsValidString(disBetArchAndDeckStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "拱顶桥面间距必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(archMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "拱圈最大单元长度必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(deckMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "桥面系最大单元长度必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(columnMaxULStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "立柱最大单元长度必须为正数!\n";
            }
        }

        /// <summary>
        /// Each grid is checked twice, once to test for an empty result and once to append it, so
        /// SingleDataGridViewCheck must return the same text both times; a heading is written only
        /// for grids with problems, in parameter order.
        /// </summary>
        public void DataGridViewsCheck(DataGridView dgvLassoSet, DataGridView dgvColumnSet,
            DataGridView dgvLassoCoping, DataGridView dgvColumnCoping, DataGridView dgvColumnCrossBeam)
        {
            if (SingleDataGridViewCheck(dgvLassoSet) != "")
            {
                str += "吊杆设置表格:\n";
                str += SingleDataGridViewCheck(dgvLassoSet);
            }
            if (SingleDataGridViewCheck(dgvColumnSet) != "")
            {
                str += "立柱间设置表格:\n";
                str += SingleDataGridViewCheck(dgvColumnSet);
            }
            if (SingleDataGridViewCheck(dgvLassoCoping) != "")
            {
                str += "吊杆盖梁设置表格:\n";
                str += SingleDataGridViewCheck(dgvLassoCoping);
            }
            if (SingleDataGridViewCheck(dgvColumnCoping) != "")
            {
                str += "立柱盖梁设置表格:\n";
                str += SingleDataGridViewCheck(dgvColumnCoping);
            }
            if (SingleDataGridViewCheck(dgvColumnCrossBeam) != "")
            {
                str += "立柱间横系梁设置表格:\n";
                str += SingleDataGridViewCheck(dgvColumnCrossBeam);
            }
        }
    }
}
