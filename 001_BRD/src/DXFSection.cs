/*
 * Builds a section's rings from closed line loops read from a DXF stream, or from a flat point
 * list split by per-ring counts, outer ring first. GetRingList copies each loop's points into
 * ringPtList and their counts into ringIndexs. It then rotates the outer ring to start at its
 * highest point and derives the top and bottom centers and _hOfSection from the outer ring alone.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using Geometry;
using openglFramework;
using System.IO;

namespace BRD
{
    /// <summary>
    /// 由DXF文件或点列构造的截面
    /// </summary>
    [Serializable]
    class DXFSection : Section
    {
        private List<LineLoop> lLlist;//必须按照外，内的次序处理
        public List<int> ringIndexs;


        public DXFSection(TextReader tReader, string name)//用文件构造，没有参数保护。
        {
            EntityProfessional ep = new EntityProfessional();
            lLlist = ep.GetLineLoopsFromDxf(tReader);
            Name = name;
            type = "DXFSection";
        }

        /// <summary>
        /// 还没有建立改函数
        /// </summary>
        /// <param name="ptList"></param>
        public DXFSection(List<Point3D> ptList)
        {
        }

        /// <summary>
        /// Points are taken in consecutive runs: with ringIndex {4, 3} the first loop gets
        /// ptList[0..3] and the second gets ptList[4..6]. The counts must not add up to more than
        /// ptList.Count.
        /// </summary>
        public DXFSection(List<Point3D> ptList, List<int> ringIndex)
        {
            lLlist = new List<LineLoop>();
            List<Point3D> temp = new List<Point3D>();
            int index = 0;
            for (int i = 0; i < ringIndex.Count; i++)
            {
                for (int j = 0; j < ringIndex[i];j++ )
                {
                    temp.Add(ptList[j + index]);
                }
                lLlist.Add(new LineLoop(temp, true));
                //这里闭和了，在set用dan截面之前不能闭合！！！
                temp = new List<Point3D>();
                index += ringIndex[i];
            }
        }


        #region 建立模型
        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringIndexs = new List<int>();
            for (int i = 0; i < lLlist.Count; i++)
            {
                ringPtList.Add(lLlist[i].PointList);
                ringIndexs.Add(ringPtList[i].Count);
            }
            // Adjust runs first, so the tie order that GetTopAndBottomPt sees starts from the
            // highest outer point.
            Adjust();
            GetTopAndBottomPt();
        }

        /// <summary>
        /// 顶部最高点，dxf造成的影响
        /// </summary>
        private void Adjust()
        {
            // The search starts at 0 with a strict comparison, so the first point of greatest y
            // wins. If no y is above 0, index 0 is kept and the ring order is unchanged.
            float tempHighest = 0;
            int tempIndex = 0;
            List<Point3D> tempList = new List<Point3D>();
            for (int i = 0; i < ringPtList[0].Count; i++)
            {
                if (ringPtList[0][i].y > tempHighest)
                {
                    tempIndex = i;
                    tempHighest = ringPtList[0][i].y;
                }
            }
            // Copies from tempIndex onward and wraps by resetting i to -1, stopping once every
            // point is copied. With 5 points and the top at index 3, the new order is 3, 4, 0, 1,
            // 2.
            for (int i = tempIndex; i < ringPtList[0].Count; i++)//循环建立变换
            {
                tempList.Add(ringPtList[0][i]);
                if (tempList.Count == ringPtList[0].Count) break;
                if (i == ringPtList[0].Count - 1)
                {
                    i = -1;
                }
            }
            ringPtList[0] = tempList;
        }

        /// <summary>
        /// 应满足
        /// </summary>
        private void GetTopAndBottomPt()
        {
            List<Point3D> tempListTop = new List<Point3D>();
            List<Point3D> tempListBottom = new List<Point3D>();
            // Both searches start from the first outer point, so the outer ring must hold at least
            // one point. Points at the same extreme y are collected in ring order; a strictly
            // higher or lower one resets the list to that point alone.
            tempListTop.Add(ringPtList[0][0]);
            tempListBottom.Add(ringPtList[0][0]);
            for (int i = 1; i < ringPtList[0].Count; i++)
            {
                if (ringPtList[0][i].y == tempListTop[0].y)
                {
                    tempListTop.Add(ringPtList[0][i]);
                }
                else if (ringPtList[0][i].y > tempListTop[0].y)
                {
                    tempListTop[0] = ringPtList[0][i];
                    tempListTop.RemoveRange(1, tempListTop.Count - 1);
                }

                if (ringPtList[0][i].y == tempListBottom[0].y)
                {
                    tempListBottom.Add(ringPtList[0][i]);
                }
                else if (ringPtList[0][i].y < tempListBottom[0].y)
                {
                    tempListBottom[0] = ringPtList[0][i];
                    tempListBottom.RemoveRange(1, tempListBottom.Count - 1);
                }
            }
            ptTopCenter = Point3D.CenterPt(tempListTop[0], tempListTop[tempListTop.Count - 1]);//底部如果有两个以上点取中值
            ptBottomCenter = Point3D.CenterPt(tempListBottom[0], tempListBottom[tempListBottom.Count - 1]);//底部如果有两个以上点取中值
            // If the top center lands at y = 2 and the bottom center at y = -1, the section height
            // is 3.
            _hOfSection = ptTopCenter.y - ptBottomCenter.y;
        }
        #endregion

    }
}
