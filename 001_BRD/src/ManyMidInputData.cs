using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace BRD
{
    /// <summary>
    /// 多跨中承式拱桥的原始数据（frmManyMidArchs），构造时检查文本框和表格，信息累积在 ErrorStr。
    /// </summary>
    [Serializable]
    public class ManyMidInputData : InputData
    {
        public string archSetStr;
        public string lassoSetStr;
        public string columnSetStr;
        public string deckLengthStr;
        public string archShiGaoStr;
        public string archPiecesStr;
        public string archDistanceStr;
        public string archCrossBeamSetStr;
        public string distanceArchAndDeckStr;
        public string deckStartPosStr;
        public string archStartPosStr;
        public string pierHoriCountStr;
        public string pierHoriDisStr;
        public string archMaxULStr;
        public string deckMaxULStr;
        public string columnMaxULStr;
        public string deckHoriCountStr;
        public string deckHoriDisStr;
        public List<Section> deckSections;
        public Section archCrossBeamSection;
        public Material deckMaterial;
        public Material archCrossBeamMaterial;
        public List<DgvLassoInfo> dgvLassoInfos;
        public List<DgvColumnInfo> dgvColumnInfos;
        public List<DgvColumnCrossBeamInfo> columnCrossBeamInfos;
        public List<DgvArchInfo> dgvArchInfos;
        public List<DgvCopingInfo> dgvLassoCopingInfos;
        public List<DgvCopingInfo> dgvColumnCopingInfos;
        public List<DgvPierInfo> dgvPierInfos;

        public ManyMidInputData(string archSetStr, string lassoSetStr, string columnSetStr, string deckLengthStr, string archShiGaoStr, string archPiecesStr, string archDistanceStr, string archCrossBeamSetStr, string distanceArchAndDeckStr, string deckStartPosStr, string archStartPosStr, string pierHoriCountStr, string pierHoriDisStr, string archMaxULStr, string deckMaxULStr, string columnMaxULStr, string deckHoriCountStr, string deckHoriDisStr,
            List<Section> deckSections, Section archCrossBeamSection, Material deckMaterial, Material archCrossBeamMaterial, List<DgvLassoInfo> dgvLassoInfos, List<DgvColumnInfo> dgvColumnInfos, List<DgvColumnCrossBeamInfo> columnCrossBeamInfos, List<DgvArchInfo> dgvArchInfos, List<DgvCopingInfo> dgvLassoCopingInfos, List<DgvCopingInfo> dgvColumnCopingInfos, List<DgvPierInfo> dgvPierInfos,
            List<Material> materialList, List<Section> sectionList, int sectionDeleteCount, int materialDeleteCount,
            DataGridView dgvArchSet, DataGridView dgvLassoSet, DataGridView dgvColumnSet, DataGridView dgvLassoCoping, DataGridView dgvColumnCoping, DataGridView dgvColumnCrossBeam)
        {
            this.archSetStr = archSetStr;
            this.lassoSetStr = lassoSetStr;
            this.columnSetStr = columnSetStr;
            this.deckLengthStr = deckLengthStr;
            this.archShiGaoStr = archShiGaoStr;
            this.archPiecesStr = archPiecesStr;
            this.archDistanceStr = archDistanceStr;
            this.archCrossBeamSetStr = archCrossBeamSetStr;
            this.distanceArchAndDeckStr = distanceArchAndDeckStr;
            this.deckStartPosStr = deckStartPosStr;
            this.archStartPosStr = archStartPosStr;
            this.pierHoriCountStr = pierHoriCountStr;
            this.pierHoriDisStr = pierHoriDisStr;
            this.archMaxULStr = archMaxULStr;
            this.deckMaxULStr = deckMaxULStr;
            this.columnMaxULStr = columnMaxULStr;
            this.deckHoriCountStr = deckHoriCountStr;
            this.deckHoriDisStr = deckHoriDisStr;
            this.deckSections = deckSections;
            this.archCrossBeamSection = archCrossBeamSection;
            this.deckMaterial = deckMaterial;
            this.archCrossBeamMaterial = archCrossBeamMaterial;
            this.dgvLassoInfos = dgvLassoInfos;
            this.dgvColumnInfos = dgvColumnInfos;
            this.columnCrossBeamInfos = columnCrossBeamInfos;
            this.dgvArchInfos = dgvArchInfos;
            this.dgvLassoCopingInfos = dgvLassoCopingInfos;
            this.dgvColumnCopingInfos = dgvColumnCopingInfos;
            this.dgvPierInfos = dgvPierInfos;
            MaterialList = materialList;
            SectionList = sectionList;
            SectionDeleteCount = sectionDeleteCount;
            MaterialDeleteCount = materialDeleteCount;

            TextBoxCheck();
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

        protected override void TextBoxCheck()
        {
            if (OrganizeComponent.GetValueFromStr(archSetStr).Count < 2) { throw new Exception("拱圈数量必须大于1"); }
            if (!RegularJudge.IsValidString(archStartPosStr, @"^(-?\d+)(\.\d+)?$"))
            {
                str += "拱圈起点桩号必须为数字!\n";
            }
            if (!RegularJudge.IsValidString(deckStartPosStr, @"^(-?\d+)(\.\d+)?$"))
            {
                str += "桥面系起点桩号必须为数字!\n";
            }
            if (!RegularJudge.IsValidString(deckLengthStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "桥面系长度必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(archShiGaoStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "拱圈矢高必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(archPiecesStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                str += "拱圈片数必须为正整数!\n";
            }
            if (!RegularJudge.IsValidString(archDistanceStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "拱圈间距必须为非负数!\n";
            }
            if (!RegularJudge.IsValidString(distanceArchAndDeckStr, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                str += "拱顶桥面间距必须为正数!\n";
            }
            if (!RegularJudge.IsValidString(pierHoriCountStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                str += "桥墩横向段数必须为正整数!\n";
            }
            if (!RegularJudge.IsValidString(pierHoriDisStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "桥墩横向间距必须为非负数!\n";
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
            if (!RegularJudge.IsValidString(deckHoriCountStr, @"^[1-9][0-9]*[0-9]*$"))
            {
                str += "桥面系横向段数必须为正整数!\n";
            }
            if (!RegularJudge.IsValidString(deckHoriDisStr, @"^((\d+)|(\d+\.\d+))$"))
            {
                str += "桥面系横向间距必须为非负数!\n";
            }
        }
    }
}
