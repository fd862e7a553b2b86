/*
 * Holds the row data and checked input for an arch bridge model, plus two cross-section shapes
 * built from dimensions. The three Dgv row classes each turn one table row into a string array
 * through SetDgvRow, writing an empty cell where no Material or Section is attached.
 * ThroughInputData copies form text, materials, sections and table lists into fields in its
 * constructor, then checks them, adding error lines to the inherited str instead of throwing.
 * ClTSection_TT and BoxSection1_1A keep their dimensions in private fields and expose them as
 * Geometry properties. GetRingList turns those dimensions into closed point rings, top and bottom
 * reference points and widths, and each point-list constructor reads the same dimensions back from
 * such rings.
 */
using System;
using System.Collections.Generic;
using Geometry;

namespace BRD
{
    /// <summary>
    /// Marked [Serializable], so every field type it holds, Material and Section included, must
    /// also be serializable for binary serialization of a row to succeed.
    /// </summary>
    [System.Serializable]
    public class DgvColumnCrossBeamInfo
    {
        public DgvColumnCrossBeamInfo()
        {
            // arrangeStr starts as "0" rather than null, so SetDgvRow never puts a null into the
            // second cell.
            arrangeStr = "0";
        }

        public int ID;
        public string arrangeStr;
        public Material Material;
        public Section Section;

        /// <summary>
        /// Builds the four cells ID, arrangement text, material and section in column order; a null
        /// Material or Section becomes an empty string, so a partly filled row still yields four
        /// cells.
        /// </summary>
        public string[] SetDgvRow()
        {
            string materialID = Material == null ? "" : Material.GetID_Name();
            string sectionID = Section == null ? "" : Section.GetID_Name();
            return new string[]{ID.ToString(),  arrangeStr,
                materialID, sectionID };
        }
    }

    /// <summary>
    /// Row type that adds three numeric cells between the ID and the material.
    /// </summary>
    [System.Serializable]
    public class DgvColumnInfo
    {
        public DgvColumnInfo()
        {
        }

        public int ID;
        public Material Material;
        public Section Section;

        /// <summary>
        /// Builds six cells in the order ID, HorizontalCount, HorizontalDis, DisToDeck, material,
        /// section. The numeric fields are declared below but start at 0, 0 and 80, so a fresh row
        /// with ID 3 gives {"3","0","0","80","",""}.
        /// </summary>
        public string[] SetDgvRow()
        {
            string materialID = Material == null ? "" : Material.GetID_Name();
            string sectionID = Section == null ? "" : Section.GetID_Name();
            return new string[]{ID.ToString(),HorizontalCount.ToString(),
                HorizontalDis.ToString(),DisToDeck.ToString(), materialID, sectionID };
        }

        public int HorizontalCount = 0;
        public float HorizontalDis = 0;     //桥墩（台）横向间距
        public float DisToDeck = 80;          //桥墩距桥面系距离
    }

    /// <summary>
    /// Coping table row with one numeric cell, length, between ID and material.
    /// </summary>
    [System.Serializable]
    public class DgvCopingInfo
    {
        public DgvCopingInfo()
        {
        }
        public int ID;

        public float length;
        public Material Material;
        public Section Section;
        public string[] SetDgvRow()
        {
            string materialID = Material == null ? "" : Material.GetID_Name();
            string sectionID = Section == null ? "" : Section.GetID_Name();
            // length goes through float.ToString under the current culture, so 2.5 can show as
            // "2,5" where a comma is the decimal separator.
            return new string[]{ID.ToString(), length.ToString(), materialID, sectionID};
        }
    }

    /// <summary>
    /// Arch model input taken from form text and choices; numeric values stay as strings and are
    /// only pattern-checked here, with every problem gathered as text in the inherited str.
    /// </summary>
    [System.Serializable]
    public class ThroughInputData : InputData
    {
        /// <summary>
        /// Runs no checks and leaves every field at its default; only the other constructor
        /// validates.
        /// </summary>
        public ThroughInputData()
        {
        }

        /// <summary>
        /// Stores every argument, then validates. The assignments must come before TextBoxCheck and
        /// DataGridViewsCheck, because those read the fields. The two grids go only to the check
        /// and are not kept, while the lists are kept by reference, so later changes the caller
        /// makes to them show here.
        /// </summary>
        public ThroughInputData(string archDivideStr, string lassoSetStr, string spanHeightStr, string archPiecesStr,
            string archDistanceStr, string archMaxULStr, string crossBeamSetStr, string deckMaxULStr,
            string brdStartPosStr, string brdLengthStr, string deckHoriCountStr, string deckHoriDisStr,
            AxisType axisType, Material archMaterial, Material deckMaterial, Material crossBeamMaterial,
            Section archSection1, List<Section> deckSections, Section crossBeamSection,
            List<DgvLassoInfo> dgvLassoInfos, List<DgvCopingInfo> dgvCopingInfos, List<Material> materialList,
            List<Section> sectionList, int sectionDeleteCount, int materialDeleteCount, System.Windows.Forms.DataGridView dgvLasso,
            System.Windows.Forms.DataGridView dgvCoping)
        {
            this.archDivideStr = archDivideStr;
            this.lassoSetStr = lassoSetStr;
            this.spanHeightStr = spanHeightStr;
            this.archPiecesStr = archPiecesStr;
            this.archDistanceStr = archDistanceStr;
            this.archMaxULStr = archMaxULStr;
            this.deckMaxULStr = deckMaxULStr;
            this.brdStartPosStr = brdStartPosStr;
            this.brdLengthStr = brdLengthStr;
            this.deckHoriCountStr = deckHoriCountStr;
            this.deckHoriDisStr = deckHoriDisStr;
            this.axisType = axisType;
            this.archMaterial = archMaterial;
            this.deckMaterial = deckMaterial;
            this.crossBeamMaterial = crossBeamMaterial;
            this.archSection1 = archSection1;
            this.crossBeamSection = crossBeamSection;
            this.dgvLassoInfos = dgvLassoInfos;
            this.dgvCopingInfos = dgvCopingInfos;
            this.crossBeamSetStr = crossBeamSetStr;
            this.deckSections = deckSections;
            // MaterialList, SectionList and the two delete counters are inherited members and are
            // set without any check.
            MaterialList = materialList;
            SectionList = sectionList;
            SectionDeleteCount = sectionDeleteCount;
            MaterialDeleteCount = materialDeleteCount;
            // Text checks run before table checks, so their messages come first in str.
            TextBoxCheck();
            DataGridViewsCheck(dgvLasso, dgvCoping);
        }

        //Data
        //行车轴线：
        public AxisType axisType;
        //材料：
        public Material archMaterial;
        public Material deckMaterial;
        public Material crossBeamMaterial;
        //截面：
        public Section archSection1;
        public Section crossBeamSection;
        public List<Section> deckSections;

        //表格数据
        public List<DgvLassoInfo> dgvLassoInfos;
        public List<DgvCopingInfo> dgvCopingInfos;

        /// <summary>
        /// Raw form text; TextBoxCheck pattern-checks nine of these, while archDivideStr,
        /// lassoSetStr and crossBeamSetStr are not checked there.
        /// </summary>
        public string archDivideStr;
        public string lassoSetStr;
        public string spanHeightStr;
        public string archPiecesStr;
        public string brdLengthStr;
        public string archDistanceStr;
        public string archMaxULStr;
        public string deckMaxULStr;
        public string brdStartPosStr;
        public string crossBeamSetStr;
        public string deckHoriCountStr;
        public string deckHoriDisStr;

        /// <summary>
        /// Passes each string and a regular expression to RegularJudge.IsValidString and adds one
        /// line to str for each failure, so every bad field is reported in one pass instead of
        /// stopping at the first.
        /// </summary>
        protected override void TextBoxCheck()
        {
            //跨路长度或跨径（m）
            if (!RegularJudge.IsValidString(brdLengthStr, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                // The positive-number pattern used here and for several fields below accepts "12",
                // "12.5" and "0.05" but rejects "0", "0.00", "012", "-3", ".5" and "1."; the
                // lookahead after "0." refuses a fraction made only of zeros.
                str += "跨度必须为正数!\n";
            }
            //矢高
            if (!RegularJudge.IsValidString(spanHeightStr, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                str += "拱圈矢高必须为正数!\n";
            }
            //单拱片数        
            if (!RegularJudge.IsValidString(archPiecesStr, "^\\d+$"))
            {
                // Digits only, so "0" and "007" pass while "-1" and "2.0" fail.
                str += "拱圈片数必须为非负整数!\n";
            }
            //拱圈间距
            if (!RegularJudge.IsValidString(archDistanceStr, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                str += "拱圈间距必须为正数!\n";
            }
            //拱圈最大单元长度
            if (!RegularJudge.IsValidString(archMaxULStr, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                str += "拱圈最大单元长度必须为正数!\n";
            }
            //桥面系横向段数
            if (!RegularJudge.IsValidString(deckHoriCountStr, "^[1-9][0-9]*[0-9]*$"))
            {
                // The first digit must be 1 to 9, so "1" and "10" pass but "0" and "05" fail.
                str += "桥面系横向段数必须为正整数!\n";
            }
            //桥面系横向间距
            if (!RegularJudge.IsValidString(deckHoriDisStr, "^((\\d+)|(\\d+\\.\\d+))$"))
            {
                // Accepts a whole or decimal number of zero or more, such as "0", "0.0" or "3.25",
                // but not ".5", "3." or a signed value.
                str += "桥面系横向间距必须为非负数!\n";
            }
            //桥面系最大单元长度
            if (!RegularJudge.IsValidString(deckMaxULStr, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                str += "桥面系最大单元长度必须为正数!\n";
            }
            //拱桥起点桩号
            if (!RegularJudge.IsValidString(brdStartPosStr, "^(-?\\d+)(\\.\\d+)?$"))
            {
                // The only pattern here that allows a leading minus: "-120.5" and "0" pass, "+5"
                // and "1e3" fail.
                str += "拱桥起点桩号必须为数字!\n";
            }
        }

        /// <summary>
        /// 表格检查
        /// </summary>
        public void DataGridViewsCheck(System.Windows.Forms.DataGridView dgvLasso, System.Windows.Forms.DataGridView dgvCoping)
        {
            // SingleDataGridViewCheck is called once to test for any message and again to add it,
            // so a grid's heading is added only when that grid reports something, and both calls
            // must return the same text for the heading to match its body. The lasso grid's part
            // always comes before the coping grid's.
            if(SingleDataGridViewCheck(dgvLasso) != "")
            {
                str += "吊杆设置表格:\n";
                str += SingleDataGridViewCheck(dgvLasso);
            }
            if(SingleDataGridViewCheck(dgvCoping) != "")
            {
                str += "盖梁设置表格:\n";
                str += SingleDataGridViewCheck(dgvCoping);
            }
        }
    }

    /// <summary>
    /// Double-T outline described by fifteen dimensions, _x1 to _x10 horizontal and _y1 to _y5
    /// vertical, plus the base fields _x0 and _y0, which both constructors set to zero.
    /// </summary>
    [System.Serializable]
    class ClTSection_TT : Section
    {

        private float _x1;
        private float _x2;
        private float _x3;
        private float _x4;
        private float _x5;
        private float _x6;
        private float _x7;
        private float _x8;
        private float _x9;
        private float _x10;
        private float _y1;
        private float _y2;
        private float _y3;
        private float _y4;
        private float _y5;

        /// <summary>
        /// With these defaults GetRingList gives height 1.9, top width 3.3 and bottom width 1.8;
        /// _hOfSection is set to _y1 so the base type sees the same height.
        /// </summary>
        public ClTSection_TT()
        {
            _x0 = 0.0f;
            _x1 = 0.6f;
            _x2 = 0.3f;
            _x3 = 0.5f;
            _x4 = 0.3f;
            _x5 = 0.5f;
            _x6 = 0.3f;
            _x7 = 0.5f;
            _x8 = 0.3f;
            _x9 = 0.6f;
            _x10 = 0.2f;

            _y0 = 0.0f;
            _y1 = 1.9f;
            _y2 = 0.12f;
            _y3 = 0.14f;
            _y4 = 0.12f;
            _y5 = 0.25f;

            this.type = "双T型";
            this._hOfSection = _y1;
        }

        /// <summary>
        /// Reverses GetRingList: list must be one ring in its order, list[k] being pt(k+1), with at
        /// least 24 points, since indices reach 23. For example _x10 = list[10].x - list[5].x holds
        /// because from pt6 to pt11 the x steps -(x3-x10)/2, +x3 and -(x3-x10)/2 add up to x10, and
        /// _y1 = list[1].y - list[7].y because pt2 sits at y1 and pt8 on y = 0.
        /// </summary>
        public ClTSection_TT(List<Point3D> list)
        {
            _x0 = 0.0f;
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[8].x - list[7].x;
            _x4 = list[12].x - list[11].x;
            _x5 = list[13].x - list[12].x;
            _x6 = list[14].x - list[13].x;
            _x7 = list[18].x - list[17].x;
            _x8 = list[22].x - list[21].x;
            _x9 = list[23].x - list[22].x;
            _x10 = list[10].x - list[5].x;

            _y0 = 0.0f;
            _y1 = list[1].y - list[7].y;
            _y2 = list[1].y - list[2].y;
            _y3 = list[3].y - list[4].y;
            _y4 = list[10].y - list[9].y;
            _y5 = list[6].y - list[7].y;

            this.type = "双T型";
            this._hOfSection = _y1;
        }

        /// <summary>
        /// Rebuilds ringPtList as one closed ring of 25 points: from the top centre (0, y1) left to
        /// the top-left corner, down and round the left stem, along the underside between the
        /// stems, round the right stem and up to the top-right corner, with both stem bases on y =
        /// 0. Setters do not touch ringPtList, so call this again after any change.
        /// </summary>
        public override void GetRingList()
        {

            this.ringPtList = new List<List<Point3D>>();
            this.ringPtList.Add(new List<Point3D>());
            Point3D pt1 = new Point3D(0, this._y1, 0);
            Point3D pt2 = pt1 + new Point3D(-(this._x5 / 2 + this._x4 + this._x10 + this._x2 + this._x1), 0, 0);
            Point3D pt3 = pt2 + new Point3D(0, -this._y2, 0);
            Point3D pt4 = pt3 + new Point3D(this._x1, 0, 0);
            Point3D pt5 = pt4 + new Point3D(this._x2, -this._y3, 0);
            // The vertical stem face takes whatever height y1 has left after y2, y3, y4 and y5,
            // which is 1.9 - 0.12 - 0.14 - 0.12 - 0.25 = 1.27 with the defaults; it turns negative
            // if those four exceed y1.
            Point3D pt6 = pt5 + new Point3D(0, -(this._y1 - this._y2 - this._y3 - this._y4 - this._y5), 0);
            // The stem widens evenly at its base: stepping out (x3 - x10)/2 on each side turns the
            // x10-wide stem into an x3-wide base, 0.15 per side with the defaults.
            Point3D pt7 = pt6 + new Point3D(-(this._x3 - this._x10) / 2, -this._y4, 0);
            Point3D pt8 = pt7 + new Point3D(0, -this._y5, 0);
            Point3D pt9 = pt8 + new Point3D(this._x3, 0, 0);
            Point3D pt10 = pt9 + new Point3D(0, this._y5, 0);
            Point3D pt11 = pt10 + new Point3D(-(this._x3 - this._x10) / 2, this._y4, 0);
            Point3D pt12 = pt11 + new Point3D(0, this._y1 - this._y2 - this._y3 - this._y4 - this._y5, 0);
            Point3D pt13 = pt12 + new Point3D(this._x4, this._y3, 0);
            Point3D pt14 = pt13 + new Point3D(this._x5, 0, 0);
            Point3D pt15 = pt14 + new Point3D(this._x6, -this._y3, 0);
            Point3D pt16 = pt15 + new Point3D(0, -(this._y1 - this._y2 - this._y3 - this._y4 - this._y5), 0);
            // The right stem shares the width x10 but has its own base width x7.
            Point3D pt17 = pt16 + new Point3D(-(this._x7 - this._x10) / 2, -this._y4, 0);
            Point3D pt18 = pt17 + new Point3D(0, -this._y5, 0);
            Point3D pt19 = pt18 + new Point3D(this._x7, 0, 0);
            Point3D pt20 = pt19 + new Point3D(0, this._y5, 0);
            Point3D pt21 = pt20 + new Point3D(-(this._x7 - this._x10) / 2, this._y4, 0);
            Point3D pt22 = pt21 + new Point3D(0, this._y1 - this._y2 - this._y3 - this._y4 - this._y5, 0);
            Point3D pt23 = pt22 + new Point3D(this._x8, this._y3, 0);
            Point3D pt24 = pt23 + new Point3D(this._x9, 0, 0);
            Point3D pt25 = pt24 + new Point3D(0, this._y2, 0);
            this.ringPtList[0].Add(pt1);
            this.ringPtList[0].Add(pt2);
            this.ringPtList[0].Add(pt3);
            this.ringPtList[0].Add(pt4);
            this.ringPtList[0].Add(pt5);
            this.ringPtList[0].Add(pt6);
            this.ringPtList[0].Add(pt7);
            this.ringPtList[0].Add(pt8);
            this.ringPtList[0].Add(pt9);
            this.ringPtList[0].Add(pt10);
            this.ringPtList[0].Add(pt11);
            this.ringPtList[0].Add(pt12);
            this.ringPtList[0].Add(pt13);
            this.ringPtList[0].Add(pt14);
            this.ringPtList[0].Add(pt15);
            this.ringPtList[0].Add(pt16);
            this.ringPtList[0].Add(pt17);
            this.ringPtList[0].Add(pt18);
            this.ringPtList[0].Add(pt19);
            this.ringPtList[0].Add(pt20);
            this.ringPtList[0].Add(pt21);
            this.ringPtList[0].Add(pt22);
            this.ringPtList[0].Add(pt23);
            this.ringPtList[0].Add(pt24);
            this.ringPtList[0].Add(pt25);
            // pt1 is the top centre, but the outline is symmetric about it only when x5/2 + x4 +
            // x10 + x2 + x1 on the left equals x5/2 + x6 + x10 + x8 + x9 on the right; the
            // defaults give 1.65 on each side.
            this.ptTopCenter = pt1;
            this.ptBottomCenter = Point3D.CenterPt(pt9, pt18);
            // With the defaults the top width is 1.65 - (-1.65) = 3.3, and the bottom width runs
            // from the left base's outer corner pt8 at -0.9 to the right base's pt19 at 0.9,
            // giving 1.8; ptBottomCenter comes from the inner base corners pt9 and pt18.
            this.topMaxWidth = pt25.x - pt2.x;
            this.bottomMaxWidth = pt19.x - pt8.x;
        }
        /// <summary>
        /// Shown under a Geometry category in a PropertyGrid. The names do not follow field order:
        /// BW1 is _x3, BW2 is _x7, W is _x10, H1 is _y2, H3 is _y3, H4 is _y4 and H2 is _y5.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float B1
        {
            get
            {
                return _x1;
            }
            set
            {
                _x1 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B2
        {
            get
            {
                return _x2;
            }
            set
            {
                _x2 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float BW1
        {
            get
            {
                return _x3;
            }
            set
            {
                _x3 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B4
        {
            get
            {
                return _x4;
            }
            set
            {
                _x4 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B5
        {
            get
            {
                return _x5;
            }
            set
            {
                _x5 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B6
        {
            get
            {
                return _x6;
            }
            set
            {
                _x6 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float BW2
        {
            get
            {
                return _x7;
            }
            set
            {
                _x7 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B8
        {
            get
            {
                return _x8;
            }
            set
            {
                _x8 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B9
        {
            get
            {
                return _x9;
            }
            set
            {
                _x9 = value;
            }
        }
        /// <summary>
        /// _x10 is the width of both stems along their vertical faces.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float W
        {
            get
            {
                return _x10;
            }
            set
            {
                _x10 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H
        {
            get
            {
                return _y1;
            }
            set
            {
                // Also sets _hOfSection, so the base height stays equal to _y1; the other setters
                // change only their own field.
                _y1 = value;
                _hOfSection = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H1
        {
            get
            {
                return _y2;
            }
            set
            {
                _y2 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H3
        {
            get
            {
                return _y3;
            }
            set
            {
                _y3 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H4
        {
            get
            {
                return _y4;
            }
            set
            {
                _y4 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H2
        {
            get
            {
                return _y5;
            }
            set
            {
                _y5 = value;
            }
        }
    }

    /// <summary>
    /// Single-cell box outline: an outer ring of 11 points and an inner ring of 8 points for the
    /// void, built from 21 dimensions, _x1 to _x7, _x9 to _x11 and _y1 to _y11.
    /// </summary>
    [System.Serializable]
    class BoxSection1_1A : Section
    {

        private float _x1;
        private float _x2;
        private float _x3;
        private float _x4;
        private float _x5;
        private float _x6;
        private float _x7;
        private float _x9;
        private float _x10;
        private float _x11;
        private float _y1;
        private float _y2;
        private float _y3;
        private float _y4;
        private float _y5;
        private float _y6;
        private float _y7;
        private float _y8;
        private float _y9;
        private float _y10;
        private float _y11;

        /// <summary>
        /// Through GetRingList these give height 3, top width 13 and bottom width 5.
        /// </summary>
        public BoxSection1_1A()
        {
            _x0 = 0.0f;
            _x1 = 1.1f;
            _x2 = 1.8f;
            _x3 = 1.1f;
            _x4 = 5f;
            _x5 = 1.1f;
            _x6 = 1.8f;
            _x7 = 1.1f;
            _x9 = 0.5f;
            _x10 = 1.8f;
            _x11 = 1.3f;

            _y0 = 0.0f;
            _y1 = 3f;
            _y2 = 0.3f;
            _y3 = 0.4f;
            _y4 = 0.5f;
            _y5 = 0.4f;
            _y6 = 0.5f;
            _y7 = 0.4f;
            _y8 = 0.3f;
            _y9 = 0.4f;
            _y10 = 0.3f;
            _y11 = 0.3f;

            this.type = "单箱单室1";
            this._hOfSection = _y1;
        }

        /// <summary>
        /// Reads the dimensions from GetRingList's two rings joined in order: list[0] to list[10]
        /// are pt1 to pt11 of the outer ring and list[11] to list[14] are pt12 to pt15 of the inner
        /// ring, so at least 15 points are needed. For example _y11 = list[14].y - list[5].y is
        /// pt15's height above pt6 on the bottom line, and _y5 = list[0].y - list[11].y is how far
        /// the void top pt12 sits below the top centre.
        /// </summary>
        public BoxSection1_1A(List<Point3D> list)
        {
            _x0 = 0.0f;
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[5].x - list[4].x;
            _x4 = list[6].x - list[5].x;
            _x5 = list[7].x - list[6].x;
            _x6 = list[8].x - list[7].x;
            _x7 = list[9].x - list[8].x;
            // This is not a plain difference: the line through pt13 and pt14, the inner left web,
            // is extended down to y = 0, pt6's level, and its x there is measured from pt6.
            // list[12] and list[13] must be at different heights, since their height difference is
            // the divisor.
            _x9 = list[13].x - list[5].x + (list[13].x - list[12].x) * (list[13].y - list[5].y) / (list[12].y - list[13].y);
            _x10 = list[11].x - list[12].x;
            _x11 = list[14].x - list[13].x;
            // Rounded to 4 decimals, so a float difference such as 1.29999995 becomes 1.3; the
            // other dimensions keep their raw differences, apart from _y9.
            _x11 = Convert.ToSingle(Math.Round(_x11, 4));
            _y0 = 0.0f;
            _y1 = list[1].y - list[5].y;
            _y2 = list[1].y - list[2].y;
            _y3 = list[1].y - list[3].y;
            _y4 = list[3].y - list[4].y;
            _y5 = list[0].y - list[11].y;
            _y6 = list[8].y - list[7].y;
            _y7 = list[0].y - list[8].y;
            _y8 = list[10].y - list[9].y;
            _y9 = list[11].y - list[12].y;
            _y9 = Convert.ToSingle(Math.Round(_y9, 4));
            _y10 = list[13].y - list[14].y;
            _y11 = list[14].y - list[5].y;

            this.type = "单箱单室1";
            this._hOfSection = _y1;
        }

        /// <summary>
        /// Rebuilds ringPtList as two rings. Ring 0 is the outer outline: from the top centre (0,
        /// y1) left along the top, down the left wing and the sloping web to y = 0, then back up
        /// the right side. Ring 1 is the inner void. Call this again after changing any property.
        /// </summary>
        public override void GetRingList()
        {

            this.ringPtList = new List<List<Point3D>>();
            this.ringPtList.Add(new List<Point3D>());
            Point3D pt1 = new Point3D(0, this._y1, 0);
            Point3D pt2 = pt1 + new Point3D(-(this._x1 + this._x2 + this._x3 + this._x4 / 2), 0, 0);
            Point3D pt3 = pt2 + new Point3D(0, -this._y2, 0);
            Point3D pt4 = pt3 + new Point3D(this._x1, this._y2 - this._y3, 0);
            Point3D pt5 = pt4 + new Point3D(this._x2, -this._y4, 0);
            // The left web drops from pt5 at height y1 - y3 - y4 to y = 0 across a horizontal x3,
            // so its slope x3 / (y1 - y3 - y4), 1.1 / 2.1 with the defaults, comes back in the
            // inner ring; the right web uses x5 / (y1 - y7 - y6) the same way.
            Point3D pt6 = pt5 + new Point3D(this._x3, this._y3 + this._y4 - this._y1, 0);
            Point3D pt7 = pt6 + new Point3D(this._x4, 0, 0);
            Point3D pt8 = pt7 + new Point3D(this._x5, this._y1 - this._y7 - this._y6, 0);
            Point3D pt9 = pt8 + new Point3D(this._x6, this._y6, 0);
            Point3D pt10 = pt9 + new Point3D(this._x7, this._y7 - this._y8, 0);
            Point3D pt11 = pt10 + new Point3D(0, this._y8, 0);
            this.ringPtList[0].Add(pt1);
            this.ringPtList[0].Add(pt2);
            this.ringPtList[0].Add(pt3);
            this.ringPtList[0].Add(pt4);
            this.ringPtList[0].Add(pt5);
            this.ringPtList[0].Add(pt6);
            this.ringPtList[0].Add(pt7);
            this.ringPtList[0].Add(pt8);
            this.ringPtList[0].Add(pt9);
            this.ringPtList[0].Add(pt10);
            this.ringPtList[0].Add(pt11);

            this.ringPtList.Add(new List<Point3D>());
            // pt12 is the void's top-left corner at height y1 - y5, 2.6 with the defaults. Its x
            // is set so that pt13, reached by stepping back x10 and down y9, lies on a line
            // parallel to the left web and x9 to its right: with the defaults pt12.x is about
            // -1.352 and pt13 is (-3.152, 2.2), where the extended outer web is at -3.652.
            Point3D pt12 = new Point3D(-((this._x1 + this._x2 + this._x3 + this._x4 / 2) - this._x1 - this._x2 - this._x10 -
                (this._x9 + this._x3 * (this._y9 + this._y5 - this._y3 - this._y4) / (this._y1 - this._y3 - this._y4))),
                -this._y5 + this._y1, 0);
            Point3D pt13 = pt12 + new Point3D(-this._x10, -this._y9, 0);
            // Follows the inner web slope down to height y10 + y11, 0.6 with the defaults, so the
            // horizontal step is x3 times the height drop over y1 - y3 - y4: 1.1 * 1.6 / 2.1,
            // about 0.838.
            Point3D pt14 = pt13 + new Point3D(this._x3 * (this._y1 - (this._y5 + this._y11 + this._y9 + this._y10)) / (this._y1 - this._y3 - this._y4),
                -this._y1 + (this._y5 + this._y11 + this._y9 + this._y10), 0);
            Point3D pt15 = pt14 + new Point3D(this._x11, -this._y10, 0);
            // Flat void floor: the gap between the inner web lines at height y10 + y11, less the
            // two chamfers x11. With the defaults that is 5 - 2.6 - (1 - 0.314 - 0.314), about
            // 2.029, putting pt15 and pt16 near -1.014 and 1.014.
            Point3D pt16 = pt15 + new Point3D(this._x4 - 2 * this._x11 - (2 * this._x9 - this._x3 * (this._y10 + this._y11) / (this._y1 - this._y3 - this._y4) -
                this._x5 * (this._y10 + this._y11) / (this._y1 - this._y7 - this._y6)), 0, 0);
            Point3D pt17 = pt16 + new Point3D(this._x11, this._y10, 0);
            Point3D pt18 = pt17 + new Point3D(this._x5 * (this._y1 - this._y5 - this._y11 - this._y9 - this._y10) / (this._y1 - this._y7 - this._y6),
                this._y1 - this._y5 - this._y11 - this._y9 - this._y10, 0);
            Point3D pt19 = pt18 + new Point3D(-this._x10, this._y9, 0);
            this.ringPtList[1].Add(pt12);
            this.ringPtList[1].Add(pt13);
            this.ringPtList[1].Add(pt14);
            this.ringPtList[1].Add(pt15);
            this.ringPtList[1].Add(pt16);
            this.ringPtList[1].Add(pt17);
            this.ringPtList[1].Add(pt18);
            this.ringPtList[1].Add(pt19);

            // ptBottomCenter uses the outer bottom corners pt6 and pt7; the defaults give
            // topMaxWidth 6.5 - (-6.5) = 13 and bottomMaxWidth x4 = 5.
            this.ptTopCenter = pt1;
            this.ptBottomCenter = Point3D.CenterPt(pt6, pt7);
            this.topMaxWidth = pt11.x - pt2.x;
            this.bottomMaxWidth = pt7.x - pt6.x;
        }
        /// <summary>
        /// Property names map to fields as DL _x1, CL _x2, B1 _x3, BW _x4, B2 _x5, CR _x6, DR _x7,
        /// W _x9, a _x10 and c _x11, and H _y1, H1 _y2, H2 _y3, H3 _y4, DS _y5, H4 _y6, H5 _y7, H6
        /// _y8, b _y9, d _y10 and DX _y11.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DL
        {
            get
            {
                return _x1;
            }
            set
            {
                _x1 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float CL
        {
            get
            {
                return _x2;
            }
            set
            {
                _x2 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B1
        {
            get
            {
                return _x3;
            }
            set
            {
                _x3 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float BW
        {
            get
            {
                return _x4;
            }
            set
            {
                _x4 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B2
        {
            get
            {
                return _x5;
            }
            set
            {
                _x5 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float CR
        {
            get
            {
                return _x6;
            }
            set
            {
                _x6 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float DR
        {
            get
            {
                return _x7;
            }
            set
            {
                _x7 = value;
            }
        }
        /// <summary>
        /// _x9 is the horizontal offset of the inner webs from the outer ones, measured at y = 0.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float W
        {
            get
            {
                return _x9;
            }
            set
            {
                _x9 = value;
            }
        }
        /// <summary>
        /// _x10 is the horizontal leg of the upper void chamfers, pt12 to pt13 and pt18 to pt19.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float a
        {
            get
            {
                return _x10;
            }
            set
            {
                _x10 = value;
            }
        }
        /// <summary>
        /// _x11 is the horizontal leg of the lower void chamfers, pt14 to pt15 and pt16 to pt17.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float c
        {
            get
            {
                return _x11;
            }
            set
            {
                _x11 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H
        {
            get
            {
                return _y1;
            }
            set
            {
                // Keeps _hOfSection equal to _y1, as both constructors do.
                _y1 = value;
                _hOfSection = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H1
        {
            get
            {
                return _y2;
            }
            set
            {
                _y2 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H2
        {
            get
            {
                return _y3;
            }
            set
            {
                _y3 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H3
        {
            get
            {
                return _y4;
            }
            set
            {
                _y4 = value;
            }
        }
        /// <summary>
        /// _y5 is the depth of the void's top edge below the outer top.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DS
        {
            get
            {
                return _y5;
            }
            set
            {
                _y5 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H4
        {
            get
            {
                return _y6;
            }
            set
            {
                _y6 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H5
        {
            get
            {
                return _y7;
            }
            set
            {
                _y7 = value;
            }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H6
        {
            get
            {
                return _y8;
            }
            set
            {
                _y8 = value;
            }
        }
        /// <summary>
        /// _y9 is the vertical leg of the upper void chamfers.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float b
        {
            get
            {
                return _y9;
            }
            set
            {
                _y9 = value;
            }
        }
        /// <summary>
        /// _y10 is the vertical leg of the lower void chamfers.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float d
        {
            get
            {
                return _y10;
            }
            set
            {
                _y10 = value;
            }
        }
        /// <summary>
        /// _y11 is the height of the void floor, pt15 to pt16, above the outer bottom line.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DX
        {
            get
            {
                return _y11;
            }
            set
            {
                _y11 = value;
            }
        }
    }
}
