/*
 * Builds the detailed member model of a bridge with several arches in a row: deck, arches, piers,
 * columns, column crossbeams, caps, arch crossbeams and lassos. Each Get method creates its
 * members from grid rows and runs each one through a fixed chain of divide, edge, volume and
 * unit-group steps. It then moves the shared _unitBeginIndex to that member's UnitEndIndex, so
 * unit numbers continue from one member to the next. The methods read each other's results, so
 * GetDetailDeck runs first. GetDetailArchs must come before piers, columns, lassos and arch
 * crossbeams, and GetDetailColumns before GetDetailCrossBeams. Call order also sets the unit
 * numbering.
 */
using Geometry;
using System;
using System.Collections.Generic;

namespace BRD
{
    class ManyMidArchs : OrganizeComponent
    {
        #region 拱及盖梁吊杆轴线参数
        public List<DetailOneArch> DetailArchs;
        public List<DetailLasso> DetailLassos;
        public List<DetailOneColumn> DetailColumns;
        public List<DgvCopingInfo> dgvLassoCopingInfos;
        public List<DgvCopingInfo> dgvColumnCopingInfos;
        public List<DetailOnePier> DetailPiers;
        public List<DetailOneCrossBeam> DetailColumnCrossBeams;
        #endregion

        /// <summary>
        /// Cap lengths copied from the lasso and column cap rows and later handed to
        /// DetailDeck.ForCopingDivide.
        /// </summary>
        private List<float> lCopingLengths;
        private List<float> cCopingLengths;

        /// <summary>
        /// Eccentricities for the columns, lassos and piers built here; all three start centred.
        /// </summary>
        private Eccentricity detailColumnsEcc;
        private Eccentricity detailLassosEcc;
        private Eccentricity detailPiersEcc;

        #region 构造函数
        /// <summary>
        /// Throws when there are no lasso cap rows, but an empty column cap list is accepted. A
        /// null list fails at Count or in the foreach.
        /// </summary>
        public ManyMidArchs(List<DgvCopingInfo> dgvLassoCopingInfos, List<DgvCopingInfo> dgvColumnCopingInfos)
        {
            DetailArchs = new List<DetailOneArch>();
            DetailColumns = new List<DetailOneColumn>();
            DetailColumnCrossBeams = new List<DetailOneCrossBeam>();
            DetailLassos = new List<DetailLasso>();
            DetailGaiBeams = new List<DetailOneGaiBeam>();
            DetailPiers = new List<DetailOnePier>();
            if (dgvLassoCopingInfos.Count == 0)
                throw new Exception("未设置吊杆!");
            this.dgvLassoCopingInfos = dgvLassoCopingInfos;
            this.dgvColumnCopingInfos = dgvColumnCopingInfos;
            lCopingLengths = new List<float>();
            cCopingLengths = new List<float>();
            foreach (DgvCopingInfo dci in dgvColumnCopingInfos)
                cCopingLengths.Add(dci.length);
            foreach (DgvCopingInfo dci in dgvLassoCopingInfos)
                lCopingLengths.Add(dci.length);
            detailColumnsEcc = Eccentricity.Center;
            detailLassosEcc = Eccentricity.Center;
            detailPiersEcc = Eccentricity.Center;
        }
        #endregion

        #region 细化桥面板
        public DetailDeck GetDetailDeck(float startPosH, float startPosL, float length, List<float> lassoDivide, List<float> columnDivide, int count, float dis, float maxUnitLength, Material material, List<Section> sections)
        {
            // Kept for GetDetailColumns, which passes it to columns that stand between two arches.
            columnBottomPos = startPosH;
            DetailDeck = new DetailDeck(sections[0], material, length, startPosH, startPosL, count, dis, detailDeckEcc);
            // Both position lists are measured from startPosL. Lasso caps are then passed with
            // flag 0 and column caps with flag 1. AfterUnitDivide runs only once all of these
            // split points are in place.
            DetailDeck.LengthDivide(startPosL, lassoDivide);
            DetailDeck.LengthDivide(startPosL, columnDivide);
            DetailDeck.ForCopingDivide(lCopingLengths, 0);
            DetailDeck.ForCopingDivide(cCopingLengths, 1);
            DetailDeck.AfterUnitDivide(maxUnitLength);
            DetailDeck.GetBasicEdge();
            // sections needs at least three entries: [0] builds the deck, and [1] and [2] go to
            // the volume step.
            DetailDeck.GetVolumeList(sections[1], sections[2]);
            // Deck units are numbered from the current index, and the next member starts where the
            // deck ends.
            DetailDeck.GetUnitGroup(_unitBeginIndex);
            DetailDeck.GetSupports(2);
            _unitBeginIndex = DetailDeck.UnitGroup.UnitEndIndex;
            return DetailDeck;
        }
        #endregion

        #region 细化拱
        public List<DetailOneArch> GetDetailArchs(float startPosH, float startPosL, List<float> fSpans, float fShiGao, int pieces, float piecesDis, List<DgvArchInfo> dgvArchInfos, List<float> divideList, Material archCrossBeamMaterial, float maxUnitLength)
        {
            // Each arch starts at the previous arch's end plus its own Offset. For example,
            // startPosL 0 with offsets 0 and 5 and spans 100 and 80 places arch 0 at 0 and arch 1
            // at 105.
            float archStartPos = startPosL;
            // Point-index offset for each arch's recorded points: the deck unit count plus one,
            // then increased by each finished arch's unit count.
            int ptIndexOffset = DetailDeck.UnitGroup.UnitCount + 1;
            int deckPtIndex = 1;
            for (int i = 0; i < dgvArchInfos.Count; i++)
            {
                archStartPos += dgvArchInfos[i].Offset;
                DetailOneArch ooa = new DetailOneArch(dgvArchInfos[i].Section, dgvArchInfos[i].Material, fSpans[i], fShiGao, startPosH, archStartPos, dgvArchInfos[i].AxisType, pieces, piecesDis, detailOneArchEcc);
                // Each arch is split at the deck's lasso positions, its column positions and
                // divideList, all measured from the deck's fBegin.
                ooa.ForColumnDivide(DetailDeck.fBegin, DetailDeck.LassoSet);
                ooa.ForColumnDivide(DetailDeck.fBegin, DetailDeck.ColumnSet);
                ooa.ForColumnDivide(DetailDeck.fBegin, divideList);
                ooa.AfterUnitDivide(maxUnitLength);
                ooa.GetBasicEdge(dgvArchInfos[i].AxisType);
                ooa.GetSectionList();
                ooa.GetVolumeList();
                ooa.VolumeExpand();
                ooa.GetUnitGroup(_unitBeginIndex, archCrossBeamMaterial);
                ooa.RecordPtInfoIndexAdjust(ptIndexOffset);
                // Only the outer arches get supports: the first gets 0 and the last gets 1. A
                // single arch gets only 0, because i == 0 is tested first.
                if (i == 0)
                    ooa.GetSupports(0);
                else if (i == dgvArchInfos.Count - 1)
                    ooa.GetSupports(1);
                _unitBeginIndex = ooa.UnitGroup.UnitEndIndex;
                DetailArchs.Add(ooa);
                deckPtIndex = DetailDeck.RecordPtInfos[2][i].Index;
                archStartPos += fSpans[i];
                ptIndexOffset += ooa.UnitGroup.UnitCount;
            }
            return DetailArchs;
        }
        #endregion

        #region 细化墩台
        /// <summary>
        /// Pier i joins the j-end of arch i's last unit to the start point of arch i+1. dgvPierInfo
        /// may therefore hold at most one row fewer than DetailArchs.
        /// </summary>
        public List<DetailOnePier> GetDetailPiers(List<DgvPierInfo> dgvPierInfo, int horiCount, float horiDis)
        {
            for (int i = 0; i < dgvPierInfo.Count; i++)
            {
                PointInfo LtPt = new PointInfo(DetailArchs[i].UnitGroup[DetailArchs[i].UnitGroup.UnitCount - 1].jPts[0]);
                LtPt.Index = DetailArchs[i].UnitGroup[DetailArchs[i].UnitGroup.UnitCount - 1].jID;
                PointInfo RtPt = new PointInfo(DetailArchs[i + 1].StartPt);
                RtPt.Index = DetailArchs[i + 1].StartPtIndex;
                // The taller of the two arch sections is used and half of it is passed on; for
                // example, heights 1.8 and 2.2 give 1.1.
                float connectHeight = ((DetailArchs[i].Section.GetHeight() > DetailArchs[i + 1].Section.GetHeight()) ? (DetailArchs[i].Section.GetHeight()) : (DetailArchs[i + 1].Section.GetHeight()));
                DetailOnePier pier = new DetailOnePier(dgvPierInfo[i].Sections[0], dgvPierInfo[i].Material, LtPt, RtPt, dgvPierInfo[i].H1, dgvPierInfo[i].H2, connectHeight / 2f, horiCount, horiDis, detailPiersEcc);
                pier.GetBasicEdge();
                // Each pier row must supply three sections: [0] for the pier, and [1] and [2] for
                // the section list.
                pier.GetSectionList(dgvPierInfo[i].Sections[1], dgvPierInfo[i].Sections[2]);
                pier.GetVolumeList();
                pier.VolumeExpand();
                pier.GetUnitGroup(_unitBeginIndex);
                pier.ConnectPtIDAdjust();
                pier.GetSupports(1);
                _unitBeginIndex = pier.UnitGroup.UnitEndIndex;
                DetailPiers.Add(pier);
            }
            return DetailPiers;
        }
        #endregion

        #region 细化立柱
        /// <summary>
        /// Columns are numbered left to right along the deck. That global index, j+start or j,
        /// selects the deck point and the rows in columnInfoList, crossSets and
        /// columnCrossBeamMaterial. For each arch the method first builds the deck-only columns to
        /// its left that do not exist yet, then the columns standing on it. After the last arch it
        /// builds the deck-only columns on the right. Example: LeftCounts[1] of 2 and 7, three
        /// columns on each arch and RightCounts[1] of 2 give columns 0-1, 2-4, 5-6, 7-9 and then
        /// 10-11.
        /// </summary>
        public List<DetailOneColumn> GetDetailColumns(List<DgvColumnInfo> columnInfoList, List<List<float>> crossSets, List<Material> columnCrossBeamMaterial, float maxUnitLength)
        {
            int start = 0;
            for (int i = 0; i < DetailArchs.Count; i++)
            {
                // start counts the columns built so far, and LeftCounts[1] of arch i serves as the
                // global index where that arch's own columns begin.
                for (int j = 0; j < DetailArchs[i].LeftCounts[1] - start; j++)
                {
                    DetailOneColumn ooc = new DetailOneColumn();
                    PointInfo lPInfo = DetailDeck.RecordPtInfos[1][j + start];
                    // Left of the first arch, a column is built from its DisToDeck. Between arches
                    // it is built with columnBottomPos and the iID of arch i's first unit instead.
                    if (start == 0)
                        ooc = new DetailOneColumn(columnInfoList[j + start].Section, columnInfoList[j + start].Material, lPInfo, columnInfoList[j + start].DisToDeck, columnInfoList[j + start].HorizontalCount, columnInfoList[j + start].HorizontalDis,detailColumnsEcc);
                    else
                        ooc = new DetailOneColumn(columnInfoList[j + start].Section, columnInfoList[j + start].Material, lPInfo, columnBottomPos, DetailArchs[i].UnitGroup[0].iID, columnInfoList[j + start].HorizontalCount, columnInfoList[j + start].HorizontalDis,detailColumnsEcc);

                    ooc.LengthDivide(ooc.fBegin, crossSets[j + start]);
                    ooc.AfterUnitDivide(maxUnitLength);
                    ooc.GetBasicEdge();
                    ooc.GetSectionList();
                    ooc.GetVolumeList();
                    ooc.VolumeExpand();
                    ooc.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[j + start]);
                    ooc.ConnectPtIDAdjust();
                    // Supports are added here only for columns with IsQiaoDun set.
                    if (ooc.IsQiaoDun)
                    {
                        ooc.GetSupports(1);
                    }
                    _unitBeginIndex = ooc.UnitGroup.UnitEndIndex;
                    DetailColumns.Add(ooc);
                }

                start = DetailArchs[i].LeftCounts[1];
                for (int j = start; j < DetailArchs[i].RecordPtInfos[1].Count + start; j++)
                {
                    DetailOneColumn ooc = new DetailOneColumn();
                    PointInfo lPInfo = DetailDeck.RecordPtInfos[1][j];
                    // Each on-arch column joins a deck point to the arch's matching column point,
                    // whose index is shifted back by start.
                    PointInfo rPInfo = DetailArchs[i].RecordPtInfos[1][j - start];
                    ooc = new DetailOneColumn(columnInfoList[j].Section, columnInfoList[j].Material, lPInfo, rPInfo, columnInfoList[j].HorizontalCount, columnInfoList[j].HorizontalDis, detailColumnsEcc);

                    ooc.LengthDivide(ooc.fBegin, crossSets[j]);
                    ooc.AfterUnitDivide(maxUnitLength);
                    ooc.GetBasicEdge();
                    ooc.GetSectionList();
                    ooc.GetVolumeList();
                    ooc.VolumeExpand();
                    ooc.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[j]);
                    ooc.ConnectPtIDAdjust();
                    _unitBeginIndex = ooc.UnitGroup.UnitEndIndex;
                    DetailColumns.Add(ooc);
                }
                start += DetailArchs[i].RecordPtInfos[1].Count;
                // Right-side columns are built only after the last arch, and each of them gets
                // supports with 1.
                if (i == DetailArchs.Count - 1)
                {
                    for (int j = start; j < DetailArchs[i].RightCounts[1] + start; j++)
                    {
                        DetailOneColumn ooc = new DetailOneColumn();
                        PointInfo lPInfo = DetailDeck.RecordPtInfos[1][j];
                        ooc = new DetailOneColumn(columnInfoList[j].Section, columnInfoList[j].Material, lPInfo, columnInfoList[j].DisToDeck, columnInfoList[j].HorizontalCount, columnInfoList[j].HorizontalDis,detailColumnsEcc);

                        ooc.LengthDivide(ooc.fBegin, crossSets[j]);
                        ooc.AfterUnitDivide(maxUnitLength);
                        ooc.GetBasicEdge();
                        ooc.GetSectionList();
                        ooc.GetVolumeList();
                        ooc.VolumeExpand();
                        ooc.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[j]);
                        ooc.ConnectPtIDAdjust();
                        ooc.GetSupports(1);
                        _unitBeginIndex = ooc.UnitGroup.UnitEndIndex;
                        DetailColumns.Add(ooc);
                    }
                }
            }
            return DetailColumns;
        }
        #endregion

        #region 细化横梁组
        /// <summary>
        /// Makes one crossbeam for each point in RecordPtInfos[0] of every expanded column.
        /// columnCrossBeamInfoList is indexed by column, so it needs a row for every column,
        /// including columns that get no beams. Material, count and spacing come from the column.
        /// </summary>
        public List<DetailOneCrossBeam> GetDetailCrossBeams(List<DgvColumnCrossBeamInfo> columnCrossBeamInfoList)
        {
            for (int i = 0; i < DetailColumns.Count; i++)
            {
                if (DetailColumns[i].IsExpand && DetailColumns[i].RecordPtInfos.Count > 0)
                {
                    for (int j = 0; j < DetailColumns[i].RecordPtInfos[0].Count; j++)
                    {
                        DetailOneCrossBeam oocb = new DetailOneCrossBeam();
                        PointInfo lPInfo = DetailColumns[i].RecordPtInfos[0][j];
                        oocb = new DetailOneCrossBeam(columnCrossBeamInfoList[i].Section, DetailColumns[i].XLMaterial, lPInfo, DetailColumns[i].Count, DetailColumns[i].Dis, detailCrossBeamsEcc);
                        oocb.GetBasicEdge();
                        oocb.GetSectionList();
                        oocb.GetVolumeList();
                        oocb.GetUnitGroup(_unitBeginIndex);
                        _unitBeginIndex = oocb.UnitGroup.UnitEndIndex;
                        DetailColumnCrossBeams.Add(oocb);
                    }
                }
            }
            return DetailColumnCrossBeams;
        }
        #endregion

        #region 细化盖梁组
        public List<DetailOneGaiBeam> GetDetailGaiBeams()
        {
            // Lasso caps come first, at deck lasso points, then column caps at deck column points.
            // The combined index i points at the beam just added only when DetailGaiBeams is empty
            // on entry, as the constructor leaves it.
            for (int i = 0; i < dgvLassoCopingInfos.Count; i++)
            {
                DetailGaiBeams.Add(new DetailOneGaiBeam(dgvLassoCopingInfos[i].Section, dgvLassoCopingInfos[i].Material, DetailDeck.RecordPtInfos[0][i], dgvLassoCopingInfos[i].length, detailGaibeamsEcc));
                // The maximum unit length is half the cap length; for example, 12 gives 6.
                DetailGaiBeams[i].AfterUnitDivide(dgvLassoCopingInfos[i].length / 2);
                DetailGaiBeams[i].GetBasicEdge();
                DetailGaiBeams[i].GetSectionList();
                DetailGaiBeams[i].GetVolumeList();
                DetailGaiBeams[i].GetUnitGroup(_unitBeginIndex);
                DetailGaiBeams[i].ConnectPtIDAdjust();
                _unitBeginIndex = DetailGaiBeams[i].UnitGroup.UnitEndIndex;
            }

            // Subtracting the lasso cap count from i gives the column cap row and the deck column
            // point.
            for (int i = dgvLassoCopingInfos.Count; i < dgvColumnCopingInfos.Count + dgvLassoCopingInfos.Count; i++)
            {
                DetailGaiBeams.Add(new DetailOneGaiBeam(dgvColumnCopingInfos[i - dgvLassoCopingInfos.Count].Section, dgvColumnCopingInfos[i - dgvLassoCopingInfos.Count].Material, DetailDeck.RecordPtInfos[1][i - dgvLassoCopingInfos.Count], dgvColumnCopingInfos[i - dgvLassoCopingInfos.Count].length, detailGaibeamsEcc));
                DetailGaiBeams[i].AfterUnitDivide(dgvColumnCopingInfos[i - dgvLassoCopingInfos.Count].length / 2);
                DetailGaiBeams[i].GetBasicEdge();
                DetailGaiBeams[i].GetSectionList();
                DetailGaiBeams[i].GetVolumeList();
                DetailGaiBeams[i].GetUnitGroup(_unitBeginIndex);
                DetailGaiBeams[i].ConnectPtIDAdjust();
                _unitBeginIndex = DetailGaiBeams[i].UnitGroup.UnitEndIndex;
            }
            return DetailGaiBeams;
        }
        #endregion

        #region 细化拱横梁
        /// <summary>
        /// Adds one crossbeam for each point in RecordPtInfos[2] of every expanded arch, all with
        /// the same section. Material, count and spacing come from the arch.
        /// </summary>
        public override List<DetailOneCrossBeam> GetDetailCrossBeams(Section section)
        {
            foreach (DetailOneArch ooa in DetailArchs)
            {
                if (ooa.IsExpand)
                {
                    for (int i = 0; i < ooa.RecordPtInfos[2].Count; i++)
                    {
                        DetailOneCrossBeam arche = new DetailOneCrossBeam();
                        PointInfo lPInfo = ooa.RecordPtInfos[2][i];
                        arche = new DetailOneCrossBeam(section, ooa.XLMaterial, lPInfo, ooa.Count, ooa.Dis, detailCrossBeamsEcc);
                        arche.GetBasicEdge();
                        arche.GetSectionList();
                        arche.GetVolumeList();
                        arche.GetUnitGroup(_unitBeginIndex);
                        _unitBeginIndex = arche.UnitGroup.UnitEndIndex;
                        DetailArchCrossBeams.Add(arche);
                    }
                }
            }
            return DetailArchCrossBeams;
        }
        #endregion

        #region 细化吊杆
        /// <summary>
        /// Each lasso joins deck lasso point i+start to arch lasso point i. start is reset to the
        /// arch's LeftCounts[0] for every arch rather than added up, so LeftCounts[0] serves as the
        /// global lasso index where that arch's lassos begin. The same index selects the
        /// lassoInfoList row.
        /// </summary>
        public List<DetailLasso> GetDetailLassos(List<DgvLassoInfo> lassoInfoList)
        {
            int start = 0;
            foreach (DetailOneArch ooa in DetailArchs)
            {
                start = ooa.LeftCounts[0];
                for (int i = 0; i < ooa.RecordPtInfos[0].Count; i++)
                {
                    DetailLasso lasso = new DetailLasso();
                    PointInfo lPInfo = this.DetailDeck.RecordPtInfos[0][i + start];
                    PointInfo rPInfo = ooa.RecordPtInfos[0][i];
                    lasso = new DetailLasso(lassoInfoList[i + start].Section, lassoInfoList[i + start].Material, lPInfo, rPInfo, lassoInfoList[i + start].HorizontalCount, lassoInfoList[i + start].HorizontalDis,detailLassosEcc);
                    lasso.GetBasicEdge();
                    lasso.GetSectionList();

                    lasso.GetVolumeList();
                    lasso.VolumeExpand();
                    lasso.GetUnitGroup(_unitBeginIndex);
                    lasso.ConnectPtIDAdjust();
                    _unitBeginIndex = lasso.UnitGroup.UnitEndIndex;
                    DetailLassos.Add(lasso);

                }
            }
            return DetailLassos;
        }
        #endregion
    }
}
