/*
 * Assembles a bridge model with several arches under one deck. The constructor measures the deck
 * from the arch offsets and spans, and the Get methods then build the deck, arches, cross beams,
 * lassos, GaiBeams and piers. Each builder numbers its units from _unitBeginIndex and leaves it at
 * the component's UnitEndIndex, so numbering follows the call order. The deck must come first,
 * because the arches read its fBegin, division sets, unit count and RecordPtInfos[3]. The later
 * builders read the arches in DetailArchs.
 */
using System;
using System.Collections.Generic;
using Geometry;
using openglFramework;

namespace BRD
{
    class ManyDownArchsBrd : OrganizeComponent
    {
        public List<DetailOneArch> DetailArchs;
        public List<DetailLasso> DetailLassos;
        public List<DetailOnePier> DetailPiers;


        private List<DgvArchInfo> dgvArchInfos;
        private List<float> deckDivide;
        private float deckLength;

        private Eccentricity detailLassosEcc;
        private Eccentricity detailPiersEcc;

        /// <summary>
        /// For every arch but the last, a deck piece runs from the middle of its offset through its
        /// span to the middle of the next offset; the last piece is half its offset plus its span.
        /// Example: offsets {10, 20} and spans {50, 60} give pieces {65, 70} and deckLength = 10 +
        /// 50 + 20 + 60 = 140. archsSet needs an entry per arch.
        /// </summary>
        public ManyDownArchsBrd(List<DgvCopingInfo> dgvCopingInfos, List<float> archsSet, List<DgvArchInfo> dgvArchInfos) : base(dgvCopingInfos)
        {
            DetailArchs = new List<DetailOneArch>();
            DetailLassos = new List<DetailLasso>();
            DetailPiers = new List<DetailOnePier>();

            deckDivide = new List<float>();

            for (int i = 0; i < dgvArchInfos.Count; i++)
            {
                float pieceLength = 0;
                if (i == dgvArchInfos.Count - 1)
                {
                    pieceLength = dgvArchInfos[i].Offset / 2;
                    pieceLength += archsSet[i];
                    deckDivide.Add(pieceLength);
                    deckLength += dgvArchInfos[i].Offset;
                    deckLength += archsSet[i];
                    break;
                }

                pieceLength = dgvArchInfos[i].Offset / 2;
                pieceLength += archsSet[i];
                pieceLength += dgvArchInfos[i + 1].Offset / 2;
                deckDivide.Add(pieceLength);
                deckLength += dgvArchInfos[i].Offset;
                deckLength += archsSet[i];
            }

            // Dropping the final piece leaves one length per arch boundary ({65} in the example);
            // with no arches the list is empty and RemoveAt throws.
            deckDivide.RemoveAt(deckDivide.Count - 1);

            this.dgvArchInfos = dgvArchInfos;
            detailLassosEcc = Eccentricity.Center;
            detailPiersEcc = Eccentricity.Center;
        }

        /// <summary>
        /// 当只有一个向下拱时，用这里的板长。内含吊杆处划分
        /// </summary>
        /// <param name="startPosL"> 吊杆水平方向步起点</param>
        /// <param name="lassoDivide">吊杆水平方向的位置</param>
        /// <param name="copingDivide">盖梁水平方向的位置</param>
        public DetailDeck GetDetailDeck(float startPosH, float startPosL, List<float> lassoDivide
            , List<float> copingDivide, int count, float dis, float maxUnitLength, Material material, List<Section> sections)
        {
            // The deck length comes from deckLength. The deck is divided at the lasso positions,
            // the coping positions and the arch boundaries in deckDivide. It needs three sections:
            // sections[0] for the deck, and sections[1] and sections[2] for the volumes.
            DetailDeck = new DetailDeck(sections[0], material, deckLength, startPosH, startPosL, count, dis, detailDeckEcc);
            DetailDeck.LengthDivide(startPosL, lassoDivide);
            DetailDeck.LengthDivide(startPosL, new List<float>());
            this.DetailDeck.ForCopingDivide(copingDivide);
            DetailDeck.LengthDivide(startPosL, deckDivide);
            DetailDeck.AfterUnitDivide(maxUnitLength);
            DetailDeck.GetBasicEdge();
            DetailDeck.GetVolumeList(sections[1], sections[2]);
            DetailDeck.GetUnitGroup(_unitBeginIndex);
            DetailDeck.GetSupports(2);

            // Appends a record whose Index is the j-end id of the deck's last unit; GetDetailArchs
            // reads RecordPtInfos[3][i] as the end node of arch i.
            DetailDeck.RecordPtInfos[3].Add(new PointInfo(new Point3D(), DetailDeck.UnitGroup[DetailDeck.UnitGroup.UnitCount - 1].jID));
            _unitBeginIndex = DetailDeck.UnitGroup.UnitEndIndex;
            return DetailDeck;
        }

        public List<DetailOneArch> GetDetailArchs(float startPosH, float startPosL
            , List<float> fSpans, float fShiGao, int pieces, float piecesDis, List<float> divideList, Material archCrossBeamMaterial, float maxUnitLength)
        {
            // tempDis walks along the deck: each arch starts after its offset, and the next offset
            // is measured from that arch's end. With startPosL = 0, offsets {10, 20} and spans
            // {50, 60}, arch 0 starts at 10 and arch 1 at 10 + 50 + 20 = 80, ending at 140.
            float tempDis = startPosL;
            // tempIndex starts one past the deck's unit count and grows by each arch's unit count.
            // tempID is the start node passed to ConnectPtIDAdjust: 1 for the first arch, then the
            // end node of the previous arch.
            int tempIndex = DetailDeck.UnitGroup.UnitCount + 1;
            int tempID = 1;
            for (int i = 0; i < dgvArchInfos.Count; i++)
            {
                tempDis += dgvArchInfos[i].Offset;
                DetailOneArch detailOneArch = new DetailOneArch(dgvArchInfos[i].Section, dgvArchInfos[i].Material, fSpans[i], fShiGao,
                                    startPosH, tempDis, dgvArchInfos[i].AxisType, pieces, piecesDis, detailOneArchEcc);
                detailOneArch.ForColumnDivide(DetailDeck.fBegin, DetailDeck.LassoSet);
                detailOneArch.ForColumnDivide(DetailDeck.fBegin, DetailDeck.ColumnSet);
                detailOneArch.ForColumnDivide(DetailDeck.fBegin, divideList);
                detailOneArch.AfterUnitDivide(maxUnitLength);
                detailOneArch.GetBasicEdge(dgvArchInfos[i].AxisType);
                detailOneArch.GetSectionList();
                detailOneArch.GetVolumeList();
                detailOneArch.VolumeExpand();
                detailOneArch.GetUnitGroup(_unitBeginIndex, archCrossBeamMaterial);
                detailOneArch.ConnectPtIDAdjust(tempID, DetailDeck.RecordPtInfos[3][i].Index);
                detailOneArch.RecordPtInfoIndexAdjust(tempIndex);
                // Only the first arch gets GetSupports(0) and only the last gets GetSupports(1);
                // middle arches get none, and a single arch gets only GetSupports(0).
                if (i == 0)
                {
                    detailOneArch.GetSupports(0);
                }
                else if (i == dgvArchInfos.Count - 1)
                {
                    detailOneArch.GetSupports(1);
                }
                _unitBeginIndex = detailOneArch.UnitGroup.UnitEndIndex;
                DetailArchs.Add(detailOneArch);

                tempID = DetailDeck.RecordPtInfos[3][i].Index;
                tempDis += fSpans[i];
                tempIndex += detailOneArch.UnitGroup.UnitCount;
            }
            return DetailArchs;
        }

        public override List<DetailOneCrossBeam> GetDetailCrossBeams(Section section)
        {
            // Same as the base version, but it covers every arch in DetailArchs; arches whose
            // IsExpand is false add no beams.
            foreach (var detailArch in DetailArchs)
            {
                if (detailArch.IsExpand)
                {
                    for (int i = 0; i < detailArch.RecordPtInfos[2].Count; i++)
                    {
                        DetailOneCrossBeam theDetailSet = new DetailOneCrossBeam();
                        PointInfo dgvInfo = detailArch.RecordPtInfos[2][i];
                        theDetailSet = new DetailOneCrossBeam(section, detailArch.XLMaterial, dgvInfo, detailArch.Count, detailArch.Dis, detailCrossBeamsEcc);
                        theDetailSet.GetBasicEdge();
                        theDetailSet.GetSectionList();
                        theDetailSet.GetVolumeList();
                        theDetailSet.GetUnitGroup(_unitBeginIndex);
                        _unitBeginIndex = theDetailSet.UnitGroup.UnitEndIndex;
                        DetailArchCrossBeams.Add(theDetailSet);
                    }
                }
            }
            return DetailArchCrossBeams;
        }

        /// <summary>
        /// 点到点
        /// </summary>
        public List<DetailLasso> GetDetailLassos(List<DgvLassoInfo> lassoInfoList)
        {
            // archCount counts the lasso points on earlier arches, so arch-local point i maps to
            // deck point and lassoInfoList entry i + archCount. With 3 points on arch 0, arch 1's
            // first lasso uses entry 3. Both lists must order the points of all arches the same
            // way.
            int archCount = 0;
            foreach (var detailArch in DetailArchs)
            {
                for (int i = 0; i < detailArch.RecordPtInfos[0].Count; i++)
                {
                    DetailLasso detailLasso = new DetailLasso();
                    PointInfo deckPtInfo = DetailDeck.RecordPtInfos[0][i + archCount];
                    PointInfo archPtInfo = detailArch.RecordPtInfos[0][i];
                    detailLasso = new DetailLasso(lassoInfoList[i + archCount].Section, lassoInfoList[i + archCount].Material, deckPtInfo, archPtInfo, lassoInfoList[i + archCount].HorizontalCount,
                        lassoInfoList[i + archCount].HorizontalDis, detailLassosEcc);
                    detailLasso.GetBasicEdge();
                    detailLasso.GetSectionList();
                    detailLasso.GetVolumeList();
                    detailLasso.VolumeExpand();
                    detailLasso.GetUnitGroup(_unitBeginIndex);
                    detailLasso.ConnectPtIDAdjust();
                    _unitBeginIndex = detailLasso.UnitGroup.UnitEndIndex;
                    DetailLassos.Add(detailLasso);
                }
                archCount += detailArch.RecordPtInfos[0].Count;
            }

            return DetailLassos;
        }

        public List<DetailOneGaiBeam> GetDetailGaiBeams()
        {
            // Builds one coping beam per deck point in RecordPtInfos[0], each split at half its
            // length. dgvCopingInfos needs at least as many rows. Because the new beam is read
            // back as DetailGaiBeams[i], the list has to be empty on entry.
            for (int i = 0; i < DetailDeck.RecordPtInfos[0].Count; i++)
            {
                DetailGaiBeams.Add(new DetailOneGaiBeam(dgvCopingInfos[i].Section, dgvCopingInfos[i].Material,
                    DetailDeck.RecordPtInfos[0][i], dgvCopingInfos[i].length, detailGaibeamsEcc));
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
        /// 获取桥墩。Infos为墩个数+1
        /// </summary>
        public List<DetailOnePier> GetDetailPiers(List<DgvPierInfo> dgvPierInfo, int horiCount, float horiDis)
        {
            for (int i = 0; i < dgvPierInfo.Count; i++)
            {
                // Pier i runs from the j-end of the last unit of arch i to the start point of arch
                // i + 1, so DetailArchs needs at least dgvPierInfo.Count + 1 arches.
                PointInfo dgvInfoStart = new PointInfo(DetailArchs[i].UnitGroup[DetailArchs[i].UnitGroup.UnitCount - 1].jPts[0]);//after divide
                dgvInfoStart.Index = DetailArchs[i].UnitGroup[DetailArchs[i].UnitGroup.UnitCount - 1].jID;
                PointInfo dgvInfoEnd = new PointInfo(DetailArchs[i + 1].StartPt);//after divide
                dgvInfoEnd.Index = DetailArchs[i + 1].StartPtIndex;
                //墩区分两个截面，根据实际高度具体分
                float height = DetailArchs[i].Section.GetHeight() > DetailArchs[i + 1].Section.GetHeight() ? DetailArchs[i].Section.GetHeight() : DetailArchs[i + 1].Section.GetHeight();
                DetailOnePier detailOnePier = new DetailOnePier(dgvPierInfo[i].Sections[0], dgvPierInfo[i].Material, dgvInfoStart, dgvInfoEnd,
                    dgvPierInfo[i].H1, dgvPierInfo[i].H2, height / 2, horiCount, horiDis, detailPiersEcc);
                detailOnePier.GetBasicEdge();
                detailOnePier.GetSectionList(dgvPierInfo[i].Sections[1], dgvPierInfo[i].Sections[2]);
                detailOnePier.GetVolumeList();
                detailOnePier.VolumeExpand();
                detailOnePier.GetUnitGroup(_unitBeginIndex);
                detailOnePier.ConnectPtIDAdjust();
                detailOnePier.GetSupports(1);
                _unitBeginIndex = detailOnePier.UnitGroup.UnitEndIndex;
                DetailPiers.Add(detailOnePier);
            }
            return DetailPiers;
        }

    }
}
