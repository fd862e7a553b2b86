/*
 * Builds the detailed columns, and the cross beams between columns, for a deck-type bridge. It
 * works on top of the arch and deck data inherited from OrganizeComponent. GetDetailColumns walks
 * the columns in three groups (left, middle, right), takes point data from DetailDeck and
 * DetailOneArch, and runs every column through the same chain of division, geometry and unit-group
 * steps. GetDetailCrossBeams then reads the finished DetailColumns, so it must run after
 * GetDetailColumns. Both methods advance the inherited _unitBeginIndex, so unit numbering runs on
 * without restarting from the first column to the last cross beam.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 上承式桥的组件类，负责细化立柱和立柱间横梁
    /// </summary>
    internal class DeckTypeBridge : OrganizeComponent
    {
        /// <summary>
        /// 细化的立柱信息
        /// </summary>
        public List<DetailOneColumn> DetailColumns;
        /// <summary>
        /// 细分的立柱横梁信息
        /// </summary>
        public List<DetailOneCrossBeam> DetailColumnCrossBeams;

        /// <summary>
        /// Only the constructor assigns this, to Center, and every column built in GetDetailColumns
        /// receives it.
        /// </summary>
        private Eccentricity detailColumnsEcc;//立柱的偏心类型

        /// <summary>
        /// 构造方法
        /// </summary>
        /// <param name="dgvCopingInfos">盖梁信息表格</param>
        public DeckTypeBridge(List<DgvCopingInfo> dgvCopingInfos) : base(dgvCopingInfos)
        {
            // The two detail methods append to these lists without clearing them, so a second call
            // adds another full set after the first.
            DetailColumns = new List<DetailOneColumn>();
            DetailColumnCrossBeams = new List<DetailOneCrossBeam>();
            detailColumnsEcc = Eccentricity.Center;
        }


        #region 详细化立柱信息并添加单元组
        /// <summary>
        /// 详细化立柱信息 向单元组中添加各单元
        /// </summary>
        /// <param name="columnInfoList">立柱信息表格</param>
        /// <param name="crossSets">横向集</param>
        /// <param name="columnCrossBeamMaterial">立柱间横梁材料集</param>
        /// <param name="maxUnitLength">最大单元长度</param>
        /// <returns>返回细化后的立柱信息集</returns>
        public List<DetailOneColumn> GetDetailColumns(List<DgvColumnInfo> columnInfoList, List<List<float>> crossSets,
            List<Material> columnCrossBeamMaterial, float maxUnitLength)
        {
            // This is a running offset into the shared input lists. Columns are ordered left
            // group, then middle, then right, so index j inside a later group maps to j + sumCount
            // in columnInfoList, crossSets, columnCrossBeamMaterial and
            // DetailDeck.RecordPtInfos[1].
            int sumCount = 0;//总数
            #region 左边拱片
            for (int j = 0; j < this.DetailOneArch.LeftCounts[1]; j++)
            {
                PointInfo thePtInfo = this.DetailDeck.RecordPtInfos[1][j];
                // Left and right columns are built from their DisToDeck value, while middle
                // columns are built from a point on the arch instead.
                DetailOneColumn theDetailColumn = new DetailOneColumn(columnInfoList[j].Section, columnInfoList[j].Material,
                thePtInfo, columnInfoList[j].DisToDeck, columnInfoList[j].HorizontalCount, columnInfoList[j].HorizontalDis, detailColumnsEcc);
                // All three loops call these steps in this same order. Each chain ends with the
                // unit group, which is numbered from _unitBeginIndex.
                theDetailColumn.LengthDivide(theDetailColumn.fBegin, crossSets[j]);
                theDetailColumn.AfterUnitDivide(maxUnitLength);
                theDetailColumn.GetBasicEdge();
                theDetailColumn.GetSectionList();
                theDetailColumn.GetVolumeList();
                theDetailColumn.VolumeExpand();
                theDetailColumn.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[j]);//添加单元组
                theDetailColumn.ConnectPtIDAdjust();

                // This is called once for each left column and each right column, but not inside
                // the middle loop.
                this.DetailOneArch.GetSupports(1);//得到支墩信息

                // The next column's unit group starts from this one's UnitEndIndex, which keeps
                // unit numbering continuous across all columns.
                _unitBeginIndex = theDetailColumn.UnitGroup.UnitEndIndex;
                DetailColumns.Add(theDetailColumn);//把细化的立柱信息添加进去
            }
            #endregion

            sumCount += this.DetailOneArch.LeftCounts[1];

            #region 中间拱片
            // The middle group has as many columns as DetailOneArch.RecordPtInfos[1] has points.
            // Each middle column pairs the deck point at j + sumCount with the arch point at j.
            for (int j = 0; j < this.DetailOneArch.RecordPtInfos[1].Count; j++)
            {
                PointInfo thePtInfo = this.DetailDeck.RecordPtInfos[1][j + sumCount];
                PointInfo pCur = this.DetailOneArch.RecordPtInfos[1][j];

                DetailOneColumn theDetailColumn = new DetailOneColumn(columnInfoList[j + sumCount].Section, columnInfoList[j + sumCount].Material,
                thePtInfo, pCur, columnInfoList[j + sumCount].HorizontalCount, columnInfoList[j + sumCount].HorizontalDis, detailColumnsEcc);
                theDetailColumn.LengthDivide(theDetailColumn.fBegin, crossSets[j + sumCount]);
                theDetailColumn.AfterUnitDivide(maxUnitLength);
                theDetailColumn.GetBasicEdge();
                theDetailColumn.GetSectionList();
                theDetailColumn.GetVolumeList();
                
                theDetailColumn.VolumeExpand();
                theDetailColumn.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[j + sumCount]);//添加单元组
                theDetailColumn.ConnectPtIDAdjust();

                _unitBeginIndex = theDetailColumn.UnitGroup.UnitEndIndex;
                DetailColumns.Add(theDetailColumn);//把细化的立柱信息添加进去
            }
            #endregion

            // Example: with 2 left, 5 middle and 2 right columns, the groups use indices 0–1, 2–6
            // and 7–8. Each input list therefore needs at least 9 entries, or the List indexer
            // throws.
            sumCount += this.DetailOneArch.RecordPtInfos[1].Count;

            #region 右边拱片
            for (int j = 0; j < this.DetailOneArch.RightCounts[1]; j++)
            {
                PointInfo thePtInfo = this.DetailDeck.RecordPtInfos[1][j + sumCount];

                DetailOneColumn theDetailColumn = new DetailOneColumn(columnInfoList[j + sumCount].Section, columnInfoList[j + sumCount].Material,
                thePtInfo, columnInfoList[j + sumCount].DisToDeck, columnInfoList[j + sumCount].HorizontalCount,
                columnInfoList[j + sumCount].HorizontalDis, detailColumnsEcc);

                theDetailColumn.LengthDivide(theDetailColumn.fBegin,crossSets[j + sumCount]);
                
                theDetailColumn.AfterUnitDivide(maxUnitLength);
                theDetailColumn.GetBasicEdge();
                theDetailColumn.GetSectionList();
                theDetailColumn.GetVolumeList();
                theDetailColumn.VolumeExpand();
                theDetailColumn.GetUnitGroup(_unitBeginIndex, columnCrossBeamMaterial[j + sumCount]);//添加单元组
                theDetailColumn.ConnectPtIDAdjust();

                this.DetailOneArch.GetSupports(1);//得到支墩信息
                _unitBeginIndex = theDetailColumn.UnitGroup.UnitEndIndex;
                DetailColumns.Add(theDetailColumn);//把细化的立柱信息添加进去
            }
            #endregion

            // This returns the same list object held in the DetailColumns field.
            return DetailColumns;
        }
        #endregion

        #region 详细化立柱横梁
        /// <summary>
        /// 详细化立柱横梁
        /// </summary>
        /// <param name="columnCrossBeamInfoList">立柱间横梁设置表格</param>
        /// <returns>返回细化后的立柱间横梁信息集</returns>
        public List<DetailOneCrossBeam> GetDetailCrossBeams(List<DgvColumnCrossBeamInfo> columnCrossBeamInfoList)
        {
            // Only columns with IsExpand set and at least one point list get cross beams. If
            // DetailColumns is empty, as it is before GetDetailColumns runs, the result stays
            // empty.
            for (int i = 0; i < DetailColumns.Count; i++)
            {
                if (DetailColumns[i].IsExpand && DetailColumns[i].RecordPtInfos.Count > 0)
                {
                    // One beam is made per point in the column's first point list. Its section
                    // comes from columnCrossBeamInfoList at the column's own index i; material,
                    // count and spacing come from the column. Example: if column 1 is expanded
                    // with 4 points, 4 beams are made, all using
                    // columnCrossBeamInfoList[1].Section.
                    for (int j = 0; j < DetailColumns[i].RecordPtInfos[0].Count; j++)
                    {
                        DetailOneCrossBeam theDetailOneCrossBeam = new DetailOneCrossBeam();
                        PointInfo thePtInfo = DetailColumns[i].RecordPtInfos[0][j];
                        theDetailOneCrossBeam = new DetailOneCrossBeam(columnCrossBeamInfoList[i].Section, DetailColumns[i].XLMaterial,
                            thePtInfo, DetailColumns[i].Count, DetailColumns[i].Dis, detailCrossBeamsEcc);
                        theDetailOneCrossBeam.GetBasicEdge();
                        theDetailOneCrossBeam.GetSectionList();
                        theDetailOneCrossBeam.GetVolumeList();
                        // Beam unit groups continue numbering from where the last column or the
                        // previous beam ended.
                        theDetailOneCrossBeam.GetUnitGroup(_unitBeginIndex);//添加单元组
                        _unitBeginIndex = theDetailOneCrossBeam.UnitGroup.UnitEndIndex;

                        DetailColumnCrossBeams.Add(theDetailOneCrossBeam);
                    }
                }
            }
            return DetailColumnCrossBeams;
        }
        #endregion
    }
}
