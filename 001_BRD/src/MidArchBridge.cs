/*
 * Builds the deck, arch, columns, lassos, cross beams and coping beams of a bridge model, each as
 * a component divided into units and given a unit group. GetDetailDeck must run first and
 * GetDetailOneArch second, because the arch divides at the deck's lasso and column sets and shifts
 * its point indices by the deck's unit count. Columns, lassos and coping beams then attach to deck
 * and arch points, and column cross beams need DetailColumns to be filled already. Every builder
 * starts its unit group at the shared _unitBeginIndex and then moves it to that group's end, so
 * unit numbers run on in call order.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.Collections;

namespace BRD
{
    class MidArchBridge:OrganizeComponent
    {
        #region 字段
        /// <summary>
        /// Filled by GetDetailColumns in left edge, middle, right edge order, and read in that
        /// order by the column overload of GetDetailCrossBeams.
        /// </summary>
        public List<DetailOneColumn> DetailColumns;
        public List<DetailLasso> DetailLassos;
        /// <summary>
        /// Only cross beams on columns go here; arch cross beams are added to DetailArchCrossBeams.
        /// </summary>
        public List<DetailOneCrossBeam> DetailColumnCrossBeams;


        /// <summary>
        /// One coping info per deck lasso point; GetDetailGaiBeams pairs entry i with the deck's
        /// lasso point i, and the constructor rejects an empty list.
        /// </summary>
        List<DgvCopingInfo> dgvLassoCopingInfos;
        List<DgvCopingInfo> dgvColumnCopingInfos;

        /// <summary>
        /// Copied from the coping infos at construction and handed to the deck, which divides for
        /// lasso copings with flag 0 and column copings with flag 1.
        /// </summary>
        List<float> lCopingLengths;
        List<float> cCopingLengths;

        /// <summary>
        /// Both start as Eccentricity.Center, and nothing in this class changes them.
        /// </summary>
        Eccentricity detailColumnsEcc;
        Eccentricity detailLassosEcc;
        #endregion

        #region 构造方法
        /// <summary>
        /// Only the lasso coping list must be non-empty; an empty column coping list is accepted
        /// and yields no column coping beams.
        /// </summary>
        public MidArchBridge(List<DgvCopingInfo> dgvLassoCopingInfos, 
            List<DgvCopingInfo> dgvColumnCopingInfos)
        {
            #region 初始化设置
            this.DetailColumns = new List<DetailOneColumn>();
            this.DetailColumnCrossBeams = new List<DetailOneCrossBeam>();
            this.DetailLassos = new List<DetailLasso>();

            //用吊杆的长度不为零进行的判断
            if (dgvLassoCopingInfos.Count == 0)
                throw new Exception("未设置吊杆!");

            this.dgvLassoCopingInfos = dgvLassoCopingInfos;
            this.dgvColumnCopingInfos = dgvColumnCopingInfos;

            lCopingLengths = new List<float>();
            cCopingLengths = new List<float>();

            foreach (DgvCopingInfo itemC in dgvColumnCopingInfos)
            {
                cCopingLengths.Add(itemC.length);
            }

            foreach (DgvCopingInfo itemL in dgvLassoCopingInfos)
            {
                lCopingLengths.Add(itemL.length);
            }

            detailColumnsEcc = Eccentricity.Center;
            detailLassosEcc = Eccentricity.Center;
            #endregion

        }
        #endregion

        #region 功能方法
        /// <summary>
        /// 生成桥面系上的点及所有单元信息
        /// </summary>
        /// <returns></returns>
        public DetailDeck GetDetailDeck(float startPosH, float startPosL, float length, List<float> lassoDivide,
             List<float> columnDivide, int count, float dis, float maxUnitLength, Material material, List<Section> sections)
        {
            // sections needs at least three entries: index 0 shapes the deck, and 1 and 2 go to
            // GetVolumeList.
            this.DetailDeck = new DetailDeck(sections[0], material, length, startPosH, startPosL, count, dis, this.detailDeckEcc);//确定桥面系的形状
            // Divisions run in a fixed order: lasso positions, column positions, coping lengths,
            // and only then the split by maxUnitLength.
            this.DetailDeck.LengthDivide(startPosL, lassoDivide);
            this.DetailDeck.LengthDivide(startPosL, columnDivide);
            this.DetailDeck.ForCopingDivide(lCopingLengths, 0);
            this.DetailDeck.ForCopingDivide(cCopingLengths, 1);
            this.DetailDeck.AfterUnitDivide(maxUnitLength);
            this.DetailDeck.GetBasicEdge();
            //加了小横梁,截面类型没改,就是没有用到
            this.DetailDeck.GetVolumeList(sections[1], sections[2]);

            // Deck units are numbered from _unitBeginIndex, and the end index is written back so
            // the next component continues from it.
            this.DetailDeck.GetUnitGroup(_unitBeginIndex);
            this.DetailDeck.GetSupports(2);//桥梁的桥面支撑有2个,Constraint中表示02表示该点未做一个方向的约束

            _unitBeginIndex = this.DetailDeck.UnitGroup.UnitEndIndex;

            return this.DetailDeck;
        }

        /// <summary>
        /// 获取大拱上的点及所有单元信息
        /// </summary>
        /// <returns></returns>
        public DetailOneArch GetDetailOneArch(float startPosH, float startPosL, float fSpan, float fShiGao, int pieces,
            float pieceDis,AxisType axisType,List<float> divideList,float maxUnitLength, Material material,  Material archCrossBeamMaterial, Section section)
        {
            // Reads DetailDeck.fBegin, LassoSet, ColumnSet and the deck's unit count, so
            // GetDetailDeck must have run before this.
            this.DetailOneArch = new DetailOneArch(section, material, fSpan, fShiGao,
                startPosH, startPosL, axisType, pieces, pieceDis, detailOneArchEcc);

            // The arch is given division points from the deck's lasso set and then its column set,
            // measured from the deck's begin.
            this.DetailOneArch.ForColumnDivide(DetailDeck.fBegin, this.DetailDeck.LassoSet);
            this.DetailOneArch.ForColumnDivide(DetailDeck.fBegin, this.DetailDeck.ColumnSet);

            this.DetailOneArch.LengthDivide(startPosL, divideList);
            this.DetailOneArch.AfterUnitDivide(maxUnitLength);

            this.DetailOneArch.GetBasicEdge(axisType);
            this.DetailOneArch.GetSectionList();


            this.DetailOneArch.GetVolumeList();
            this.DetailOneArch.VolumeExpand();//拱片拉伸(拱片拉伸方向由节点间所属吊杆个数和立柱个数确定)
            //体分割单元
            this.DetailOneArch.GetUnitGroup(_unitBeginIndex, archCrossBeamMaterial);

            this.DetailOneArch.GetSupports(2);

            //为拱片上的节点赋暂定的界面ID值
            for (int i = 0; i < this.DetailOneArch.RecordPtInfos[0].Count; i++)
            {
                // Adds the deck's unit count plus one to each arch lasso point index (list 0) and
                // column point index (list 1). For example, with 40 deck units an index of 3
                // becomes 44.
                this.DetailOneArch.RecordPtInfos[0][i].Index += DetailDeck.UnitGroup.UnitCount + 1;
            }

            for (int i = 0; i < this.DetailOneArch.RecordPtInfos[1].Count; i++)
            {
                this.DetailOneArch.RecordPtInfos[1][i].Index += DetailDeck.UnitGroup.UnitCount + 1;
            }

            _unitBeginIndex = this.DetailOneArch.UnitGroup.UnitEndIndex;

            return this.DetailOneArch;
        }

        /// <summary>
        /// 获取所有立柱上的点和单元信息
        /// </summary>
        /// <returns></returns>
        public List<DetailOneColumn> GetDetailColumns(List<DgvColumnInfo> columnInfoList,
            List<List<float>> crossSets, List<Material> columnCrossBeamMaterial, float maxUnitLength)
        {
            // LPrevious counts the columns already built. It offsets into the deck's column points
            // and into every per-column input list, which run left edge, arch span, right edge.
            int LPrevious = 0;
            int i = 0;

            // Left edge columns start from a deck column point and use DisToDeck, not an arch
            // point.
            for (i=0; i < DetailOneArch.LeftCounts[1]; i++)
            {
                PointInfo pt = DetailDeck.RecordPtInfos[1][i];
                DetailOneColumn ins = new DetailOneColumn(
                    columnInfoList[i].Section, columnInfoList[i].Material, pt, columnInfoList[i].DisToDeck,
                    columnInfoList[i].HorizontalCount, columnInfoList[i].HorizontalDis, detailColumnsEcc);

                ins.LengthDivide(ins.fBegin, crossSets[i]);
                ins.AfterUnitDivide(maxUnitLength);

                ins.GetBasicEdge();
                ins.GetSectionList();

                ins.GetVolumeList();
                ins.VolumeExpand();//拱片拉伸(拱片拉伸方向由节点间所属吊杆个数和立柱个数确定)
                //体分割单元
                ins.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[i]);
                ins.ConnectPtIDAdjust();//和桥面系上的点接起来

                // GetSupports(1) is called on the arch once for each left and right edge column;
                // the middle loop does not call it.
                DetailOneArch.GetSupports(1);

                _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                DetailColumns.Add(ins);
            }

            LPrevious += DetailOneArch.LeftCounts[1];

            // Middle columns join deck column point i+LPrevious to arch column point i. For
            // example, LeftCounts[1] of 2, three arch column points and RightCounts[1] of 2 use
            // indices 0–1, 2–4 and 5–6. columnInfoList, crossSets and columnCrossBeamMaterial
            // therefore each need at least seven entries.
            for (i = 0; i < DetailOneArch.RecordPtInfos[1].Count; i++)
            {
                PointInfo ptFrom = DetailDeck.RecordPtInfos[1][i + LPrevious];
                PointInfo ptTo = DetailOneArch.RecordPtInfos[1][i];

                DetailOneColumn ins = new DetailOneColumn(columnInfoList[i + LPrevious].Section,
                    columnInfoList[i + LPrevious].Material, ptFrom, ptTo,
                    columnInfoList[i + LPrevious].HorizontalCount, columnInfoList[i + LPrevious].HorizontalDis,detailColumnsEcc);

                ins.LengthDivide(ins.fBegin, crossSets[i + LPrevious]);
                ins.AfterUnitDivide(maxUnitLength);

                ins.GetBasicEdge();
                ins.GetSectionList();

                ins.GetVolumeList();
                ins.VolumeExpand();//拱片拉伸(拱片拉伸方向由节点间所属吊杆个数和立柱个数确定)
                //体分割单元
                ins.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[i + LPrevious]);
                ins.ConnectPtIDAdjust();//和桥面系上的点接起来

                _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                DetailColumns.Add(ins);
            }

            // LPrevious now covers both the left and the middle columns, so the right edge loop
            // indexes after them.
            LPrevious += DetailOneArch.RecordPtInfos[1].Count;

            for (i = 0; i < DetailOneArch.RightCounts[1]; i++)
            {
                PointInfo pt = DetailDeck.RecordPtInfos[1][i + LPrevious];

                DetailOneColumn ins = new DetailOneColumn(
                    columnInfoList[i + LPrevious].Section,
                    columnInfoList[i + LPrevious].Material, pt, columnInfoList[i + LPrevious].DisToDeck,
                    columnInfoList[i + LPrevious].HorizontalCount,
                    columnInfoList[i + LPrevious].HorizontalDis, detailColumnsEcc);

                ins.LengthDivide(ins.fBegin, crossSets[i + LPrevious]);
                ins.AfterUnitDivide(maxUnitLength);

                ins.GetBasicEdge();
                ins.GetSectionList();

                ins.GetVolumeList();
                ins.VolumeExpand();//拱片拉伸(拱片拉伸方向由节点间所属吊杆个数和立柱个数确定)
                //体分割单元
                ins.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[i + LPrevious]);
                ins.ConnectPtIDAdjust();//和桥面系上的点接起来

                DetailOneArch.GetSupports(1);

                _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                DetailColumns.Add(ins);
            }

            return DetailColumns;

        }

        public List<DetailLasso> GetDetailLassos(List<DgvLassoInfo> dgvLassoInfoList)
        {
            // The first LeftCounts[0] deck lasso points get no lasso. Lasso i joins deck lasso
            // point i+LeftCounts[0] to arch lasso point i, and dgvLassoInfoList is read with the
            // same offset.
            int LPrevious = DetailOneArch.LeftCounts[0];

            for (int i = 0; i < DetailOneArch.RecordPtInfos[0].Count; i++)
            {
                DetailLasso ins = new DetailLasso(
                    dgvLassoInfoList[i + LPrevious].Section,
                    dgvLassoInfoList[i + LPrevious].Material, DetailDeck.RecordPtInfos[0][i + LPrevious],
                    DetailOneArch.RecordPtInfos[0][i],
                    dgvLassoInfoList[i + LPrevious].HorizontalCount,
                    dgvLassoInfoList[i + LPrevious].HorizontalDis, detailLassosEcc);

                // Unlike columns, lassos get no LengthDivide or AfterUnitDivide before their edges
                // are built.
                ins.GetBasicEdge();
                ins.GetSectionList();

                ins.GetVolumeList();
                ins.VolumeExpand();//拱片拉伸(拱片拉伸方向由节点间所属吊杆个数和立柱个数确定)
                //体分割单元
                ins.GetUnitGroup(_unitBeginIndex);
                ins.ConnectPtIDAdjust();//和桥面系上的点接起来

                _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                DetailLassos.Add(ins);

            }

            return DetailLassos;
        }

        public List<DetailOneCrossBeam> GetDetailCrossBeams(Section section)
        {
            // Arch cross beams are built only when the arch is expanded and records a third point
            // list; otherwise DetailArchCrossBeams is returned unchanged.
            if (DetailOneArch.IsExpand && DetailOneArch.RecordPtInfos.Count >2)
            {  
                for (int i = 0; i < DetailOneArch.RecordPtInfos[2].Count; i++)
                {
                    DetailOneCrossBeam ins = new DetailOneCrossBeam();
                    PointInfo pt = DetailOneArch.RecordPtInfos[2][i];

                    // Each beam takes the arch's XLMaterial, Count and Dis at one recorded point.
                    ins = new DetailOneCrossBeam(section, DetailOneArch.XLMaterial, pt, DetailOneArch.Count,
                         DetailOneArch.Dis, this.detailCrossBeamsEcc);
                    ins.GetBasicEdge();
                    ins.GetSectionList();
                    ins.GetVolumeList();


                    ins.GetUnitGroup(_unitBeginIndex);
                    _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                    DetailArchCrossBeams.Add(ins);
                    
                }
            }
            return DetailArchCrossBeams;
        }


        /// <summary>
        /// Needs GetDetailColumns first. columnCrossBeamInfoList[j] gives the section for column j,
        /// so the list must follow DetailColumns order. Columns that are not expanded get no beams.
        /// </summary>
        public List<DetailOneCrossBeam> GetDetailCrossBeams(List<DgvColumnCrossBeamInfo> columnCrossBeamInfoList)
        {
            for (int j = 0; j < DetailColumns.Count; j++)
            {
                if (DetailColumns[j].IsExpand && DetailColumns[j].RecordPtInfos.Count > 0)
                {
                    for (int i = 0; i < DetailColumns[j].RecordPtInfos[0].Count; i++)
                    {
                        DetailOneCrossBeam ins = new DetailOneCrossBeam();
                        PointInfo pt = DetailColumns[j].RecordPtInfos[0][i];

                        ins = new DetailOneCrossBeam(columnCrossBeamInfoList[j].Section, DetailColumns[j].XLMaterial, pt, DetailColumns[j].Count,
                             DetailColumns[j].Dis, this.detailCrossBeamsEcc);
                        ins.GetBasicEdge();
                        ins.GetSectionList();
                        ins.GetVolumeList();


                        ins.GetUnitGroup(_unitBeginIndex);
                        _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                        DetailColumnCrossBeams.Add(ins);

                    }
                }
            }
            return DetailColumnCrossBeams;
        }


        /// <summary>
        /// 获取吊杆盖梁
        /// </summary>
        /// <returns></returns>
        public List<DetailOneGaiBeam> GetDetailGaiBeams()
        {
            // Lasso copings pair with deck lasso points starting at index 0, whereas
            // GetDetailLassos skips LeftCounts[0]. Column copings then pair with deck column
            // points in the same way.
            for (int i = 0; i < dgvLassoCopingInfos.Count; i++)
            {
                DetailOneGaiBeam ins = new DetailOneGaiBeam(dgvLassoCopingInfos[i].Section, dgvLassoCopingInfos[i].Material,
                    DetailDeck.RecordPtInfos[0][i], dgvLassoCopingInfos[i].length, detailGaibeamsEcc);

                // The maximum unit length is half the coping length; for example, a coping of
                // length 12 allows units up to 6.
                ins.AfterUnitDivide(dgvLassoCopingInfos[i].length / 2);

                ins.GetBasicEdge();
                ins.GetSectionList();
                ins.GetVolumeList();

                ins.GetUnitGroup(_unitBeginIndex);
                ins.ConnectPtIDAdjust();//和桥面系上的点接起来

                _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                DetailGaiBeams.Add(ins);
            }

            for (int i = 0; i < dgvColumnCopingInfos.Count; i ++)
            {
                DetailOneGaiBeam ins = new DetailOneGaiBeam(dgvColumnCopingInfos[i].Section, dgvColumnCopingInfos[i].Material,
                    DetailDeck.RecordPtInfos[1][i], dgvColumnCopingInfos[i].length, detailGaibeamsEcc);

                ins.AfterUnitDivide(dgvColumnCopingInfos[i].length / 2);

                ins.GetBasicEdge();
                ins.GetSectionList();
                ins.GetVolumeList();

                ins.GetUnitGroup(_unitBeginIndex);
                ins.ConnectPtIDAdjust();//和桥面系上的点接起来

                _unitBeginIndex = ins.UnitGroup.UnitEndIndex;
                DetailGaiBeams.Add(ins);
            }

            return DetailGaiBeams;
        }

        /// <summary>
        /// Returns null when archEdges holds no lists, and an empty list when the line misses every
        /// edge. The line runs from deckBegin to deckEnd at height DisToDeck. archEdges must hold
        /// List&lt;Edge&gt; items, and hits are collected in list and edge order, not sorted.
        /// </summary>
        public static List<Point3D> GetArrage(float DisToDeck,
            ArrayList archEdges, float deckBegin, float deckEnd)
        {
            if (archEdges.Count < 1)
            {
                return null;
            }
            List<Point3D> ptArrage = new List<Point3D>();
            Point3D pt1 = new Point3D(deckBegin, DisToDeck, 0);
            Point3D pt2 = new Point3D(deckEnd, DisToDeck, 0);
            Edge edgDeck = new Edge(pt1, pt2);
            for (int j = 0; j < archEdges.Count; j++)
            {
                foreach (Edge archEdge in (List<Edge>)archEdges[j])
                {
                    if (new Edge().SegmentIntersect(archEdge.beginPoint, archEdge.endPoint, edgDeck.beginPoint, edgDeck.endPoint))
                    {
                        Point3D pt = Edge.GetIntersectedPt(archEdge, edgDeck);
                        ptArrage.Add(pt);
                    }
                }
            }
            return ptArrage;

        }

        /// <summary>
        /// Returns true when some pair i, i+1 has x falling from above begin to below it with i
        /// even. For example, x values 10 then 2 with begin 5 give i of 0, so the result is true.
        /// Ascending pairs never match, and a point exactly at begin matches neither side.
        /// </summary>
        public static bool CheckType(List<Point3D> ptArrage, float begin)
        {
            for (int i = 0; i < ptArrage.Count - 1;i++ )
            {
                if (ptArrage[i].x > begin && ptArrage[i + 1].x < begin)
                {
                    if (i%2 == 0)
                    {
                        return true;
                    }
                }
                
            }
            return false;
        }
        #endregion

    }
}
