/*
 * Base for bridge model builders that create the deck, one arch, its cross beams, the GaiBeams and
 * their GangBi in sequence. All builders share _unitBeginIndex: each numbers its units from the
 * current value and then stores its component's UnitEndIndex there, so call order fixes the
 * numbering. The deck has to come first, because the arch reads its division sets and unit ids and
 * the GaiBeams sit on points the deck records. GetValueFromStr turns layout strings such as
 * "2@100" into the position lists these builders take.
 */
using System;
using System.Collections.Generic;
using Geometry;
using openglFramework;

namespace BRD
{
    class OrganizeComponent
    {
        protected int _unitBeginIndex;
        public DetailDeck DetailDeck;
        public DetailOneArch DetailOneArch;
        public List<DetailOneGaiBeam> DetailGaiBeams;
        public List<DetailOneCrossBeam> DetailArchCrossBeams;
        public List<DetailGangBi> DetailGangBis = new List<DetailGangBi>();

        protected Eccentricity detailDeckEcc;
        protected Eccentricity detailOneArchEcc;
        protected Eccentricity detailGaibeamsEcc;
        protected Eccentricity detailCrossBeamsEcc;

        protected List<DgvCopingInfo> dgvCopingInfos;
        protected List<float> copingLengths;

        protected float columnBottomPos = 0;

        protected List<PointInfo> ptInfos;

        /// <summary>
        /// 下一个构件的起始编号；多跨桥逐跨生成时由上一跨接续
        /// </summary>
        public int UnitBeginIndex { get { return _unitBeginIndex; } set { _unitBeginIndex = value; } }

        /// <summary>
        /// This constructor leaves dgvCopingInfos and copingLengths unset, so GetDetailGaiBeams,
        /// which reads dgvCopingInfos, needs the list constructor.
        /// </summary>
        public OrganizeComponent()
        {
            DetailDeck = new DetailDeck();
            DetailOneArch = new DetailOneArch();
            DetailGaiBeams = new List<DetailOneGaiBeam>();
            DetailArchCrossBeams = new List<DetailOneCrossBeam>();
            ptInfos = new List<PointInfo>();

            // Default eccentricities: Bottom for the deck, Top for GaiBeams, and Center for the
            // arch and cross beams. The list constructor sets the same values.
            detailDeckEcc = Eccentricity.Bottom;
            detailOneArchEcc = Eccentricity.Center;
            detailGaibeamsEcc = Eccentricity.Top;
            detailCrossBeamsEcc = Eccentricity.Center;
        }

        /// <summary>
        /// Copies each coping row's length into copingLengths for the deck's coping division.
        /// ptInfos stays unset here until GetDetailDeck fills it.
        /// </summary>
        public OrganizeComponent(List<DgvCopingInfo> dgvCopingInfos)
        {
            this.dgvCopingInfos = dgvCopingInfos;
            copingLengths = new List<float>();
            foreach(var dgvCopingInfo in dgvCopingInfos)
            {
                copingLengths.Add(dgvCopingInfo.length);
            }

            DetailDeck = new DetailDeck();
            DetailOneArch = new DetailOneArch();
            DetailGaiBeams = new List<DetailOneGaiBeam>();
            DetailArchCrossBeams = new List<DetailOneCrossBeam>();

            detailDeckEcc = Eccentricity.Bottom;
            detailOneArchEcc = Eccentricity.Center;
            detailGaibeamsEcc = Eccentricity.Top;
            detailCrossBeamsEcc = Eccentricity.Center;
        }

        public DetailDeck GetDetailDeck(float startPosH, float startPosL, float length, List<float> lassoDivide
            ,List<float> columnDivide, int count, float dis, float maxUnitLength, Material material, List<Section> sections)
        {
            //用腹板底高程作为立柱的底
            columnBottomPos = startPosH;
            // Divisions are applied in order: lasso positions, column positions, coping lengths,
            // and only then a split to maxUnitLength. sections[0] is the deck section, and
            // sections[1] and sections[2] feed the volumes, so three sections are required.
            DetailDeck = new DetailDeck(sections[0], material, length, startPosH, startPosL, count, dis, detailDeckEcc);
            DetailDeck.LengthDivide(startPosL, lassoDivide);
            DetailDeck.LengthDivide(startPosL, columnDivide);
            DetailDeck.ForCopingDivide(copingLengths);
            DetailDeck.AfterUnitDivide(maxUnitLength);
            DetailDeck.GetBasicEdge();
            DetailDeck.GetVolumeList(sections[1], sections[2]);
            // ptInfos lists the deck's record-0 points followed by its record-1 points, and
            // GetDetailGaiBeams places one beam on each of them in that order.
            ptInfos = DetailDeck.RecordPtInfos[0];
            ptInfos.AddRange(DetailDeck.RecordPtInfos[1]);
            DetailDeck.GetUnitGroup(_unitBeginIndex);
            DetailDeck.GetSupports(2);


            _unitBeginIndex = DetailDeck.UnitGroup.UnitEndIndex;
            return DetailDeck;
        }

        public DetailOneArch GetDetailOneArch(float startPosH, float startPosL, float fSpan, float fShiGao, 
            int pieces, float pieceDis, AxisType axisType, List<float> divideList, float maxUnitLength, 
            Material material, Material archCrossBeamMaterial, Section section)
        {
            DetailOneArch = new DetailOneArch(section, material, fSpan, fShiGao,
                startPosH, startPosL, axisType, pieces, pieceDis, detailOneArchEcc);
            // Requires GetDetailDeck first: the arch is divided at the deck's lasso and column
            // sets measured from DetailDeck.fBegin, and then at divideList from startPosL.
            DetailOneArch.ForColumnDivide(DetailDeck.fBegin, DetailDeck.LassoSet);
            DetailOneArch.ForColumnDivide(DetailDeck.fBegin, DetailDeck.ColumnSet);
            DetailOneArch.LengthDivide(startPosL, divideList);
            DetailOneArch.AfterUnitDivide(maxUnitLength);
            DetailOneArch.GetBasicEdge(axisType);
            DetailOneArch.GetSectionList();
            DetailOneArch.GetVolumeList();
            DetailOneArch.VolumeExpand();
            DetailOneArch.GetUnitGroup(_unitBeginIndex, archCrossBeamMaterial);
            // The exact-type check means only a ThroughTypeBridge, not a subclass of it, ties the
            // arch ends to the deck's first i-node and last j-node.
            if (GetType() == typeof(ThroughTypeBridge))
            {
                DetailOneArch.ConnectPtIDAdjust(DetailDeck.UnitGroup[0].iID, DetailDeck.UnitGroup[DetailDeck.UnitGroup.UnitCount - 1].jID);
            }
            DetailOneArch.GetSupports(2);
            // Arch record indices are shifted to start one past the deck's unit count.
            DetailOneArch.RecordPtInfoIndexAdjust(DetailDeck.UnitGroup.UnitCount + 1);

            _unitBeginIndex = DetailOneArch.UnitGroup.UnitEndIndex;
            return DetailOneArch;
        }

        /// <summary>
        /// 获取肋拱的横梁。
        /// </summary>
        public virtual List<DetailOneCrossBeam> GetDetailCrossBeams(Section section)
        {
            // Cross beams exist only for an expanded arch, one at each point in RecordPtInfos[2],
            // using the arch's XLMaterial, Count and Dis.
            if (DetailOneArch.IsExpand)
            {
                for (int i = 0; i < DetailOneArch.RecordPtInfos[2].Count; i++)
                {
                    DetailOneCrossBeam theDetailSet = new DetailOneCrossBeam();
                    PointInfo dgvInfo = DetailOneArch.RecordPtInfos[2][i];
                    theDetailSet = new DetailOneCrossBeam(section, DetailOneArch.XLMaterial, dgvInfo, DetailOneArch.Count, DetailOneArch.Dis, detailCrossBeamsEcc);
                    theDetailSet.GetBasicEdge();
                    theDetailSet.GetSectionList();
                    theDetailSet.GetVolumeList();
                    theDetailSet.GetUnitGroup(_unitBeginIndex);
                    _unitBeginIndex = theDetailSet.UnitGroup.UnitEndIndex;
                    DetailArchCrossBeams.Add(theDetailSet);
                }
            }
            return DetailArchCrossBeams;
        }

        public List<DetailOneGaiBeam> GetDetailGaiBeams()
        {
            // dgvCopingInfos must hold at least ptInfos.Count rows. Each beam is split at half its
            // length, and the list has to be empty on entry because the new beam is read back as
            // DetailGaiBeams[i].
            for (int i = 0; i < ptInfos.Count; i++)
            {
                DetailGaiBeams.Add(new DetailOneGaiBeam(dgvCopingInfos[i].Section, dgvCopingInfos[i].Material, ptInfos[i], dgvCopingInfos[i].length, detailGaibeamsEcc));
                DetailGaiBeams[i].AfterUnitDivide(dgvCopingInfos[i].length / 2);
                DetailGaiBeams[i].GetBasicEdge();
                DetailGaiBeams[i].GetSectionList();
                DetailGaiBeams[i].GetVolumeList();
                DetailGaiBeams[i].GetUnitGroup(_unitBeginIndex);
                DetailGaiBeams[i].ConnectPtIDAdjust();
                _unitBeginIndex = DetailGaiBeams[i].UnitGroup.UnitEndIndex;
            }
            return DetailGaiBeams;
        }

        /// <summary>
        /// 获得盖梁的钢筋
        /// </summary>
        public void GetDetailGangBi()
        {
            // Builds one GangBi from each GaiBeam, so it must follow GetDetailGaiBeams; each call
            // appends to DetailGangBis.
            for (int i = 0; i < DetailGaiBeams.Count; i++)
            {
                DetailGangBi detailGangBi = new DetailGangBi(DetailGaiBeams[i]);
                DetailGangBis.Add(detailGangBi);
            }
        }

        /// <summary>
        /// The layout form that GetValueFromStr reads and the layout boxes accept: comma-separated
        /// items, each a number or n@number with n a positive integer (an item may be empty).
        /// </summary>
        public const string ArrangePattern = @"^([1-9][0-9]*@\d+(\.\d+)?|\d+(\.\d+)?)(,([1-9][0-9]*@\d+(\.\d+)?|\d+(\.\d+)?)?)*$";

        /// <summary>
        /// 从字符串提取值
        /// </summary>
        public static List<float> GetValueFromStr(string str)
        {
            // Null or empty input yields an empty list. Any other input must match ArrangePattern,
            // or an exception showing a sample layout is thrown.
            if (str == "" || str == null) return new List<float>();
            //按照显示格式逆向分离字符
            if (!RegularJudge.IsValidString(str, ArrangePattern))
            {
                throw new Exception("请按格式输入，如:100,2@100,5@100,4@400,200,100");
            }
            string value = str;
            // Empty items are dropped by the split, so "100,,200" gives two values.
            string[] s = value.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            string pattern1 = "^(\\d+)(\\.\\d+)?$";
            string pattern2 = "^[0-9]*[1-9][0-9]*@(\\d+)(\\.\\d+)?$";
            List<float> strList = new List<float>();

            System.Text.RegularExpressions.Regex reg = new System.Text.RegularExpressions.Regex(pattern1);
            System.Text.RegularExpressions.Regex regRam = new System.Text.RegularExpressions.Regex(pattern2);
            System.Text.RegularExpressions.Regex regP = new System.Text.RegularExpressions.Regex("@");

            int number = 0;
            for (int i = 0; i < s.Length; i++)
            {
                s[i] = s[i].Trim();
                // A plain number is added once; a "count@value" item adds the value count times.
                // So "100,2@100,4@400" gives 100, 100, 100, 400, 400, 400, 400.
                if (reg.Match(s[i]).Success)
                {
                    strList.Add(Convert.ToSingle(s[i]));
                }
                else if (regRam.Match(s[i]).Success)
                {
                    string[] tempStr = regP.Split(s[i]);
                    // A count beyond the int range makes Convert.ToInt32 throw OverflowException.
                    number = Convert.ToInt32(tempStr[0]);
                    for (int k = 0; k < number; k++)
                    {
                        strList.Add(Convert.ToSingle(tempStr[tempStr.Length - 1]));
                    }
                }
            }
            return strList;
        }
    }
}
