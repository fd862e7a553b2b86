/*
 * Column member running down from a recorded point, either free at the bottom or tied between two
 * nodes. With units present, its first unit starts at the start point index, and its last unit
 * ends at the end point index unless IsQiaoDun is set. The height overloads cut a vertical line
 * against a list of edges to set _length or the drawing end points. GetUnitGroup marks unit ends
 * at the first record list's nodes with xlMaterial.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;

namespace BRD
{
    [Serializable]
    public class DetailOneColumn : BasicElement
    {
        public bool IsQiaoDun;
        public float DisBotToDeck;

        private Geometry.Point3D startPt;
        private Geometry.Point3D endPt;
        public Material XLMaterial;
        
        public DetailOneColumn() { startPt = new Geometry.Point3D(); endPt = new Geometry.Point3D(); }

        /// <summary>
        /// Length is given directly and only the start node is known; IsQiaoDun keeps the bottom
        /// end untied in ConnectPtIDAdjust.
        /// </summary>
        public DetailOneColumn(Section section, Material material, PointInfo ptInfo, float length, int pieces,
            float pieceDis, Eccentricity ecc)
            : base(BRD.Material.Clone(material), section, ecc, ptInfo.pt.y, ptInfo.pt.z, length, pieces, pieceDis)
        {
            type = "立柱";
            IsQiaoDun = true;
            _startPtIndex = ptInfo.Index;

            Vector = new Geometry.Vector(0, -1, 0);
            Color = Color.FromArgb(113, 113, 113);
            XLMaterial = new Material();
        }

        /// <summary>
        /// Both end nodes are known, and IsQiaoDun stays false, so the last unit is tied to
        /// endPtIndex.
        /// </summary>
        public DetailOneColumn(Section section, Material material, PointInfo ptInfo, float length, int endPtIndex, int pieces,
            float pieceDis, Eccentricity ecc)
            : base(BRD.Material.Clone(material), section, ecc, ptInfo.pt.y, ptInfo.pt.z, length, pieces, pieceDis)
        {
            type = "立柱";
            _endPtIndex = endPtIndex;
            _startPtIndex = ptInfo.Index;

            Vector = new Geometry.Vector(0, -1, 0);
            Color = Color.FromArgb(113, 113, 113);
            XLMaterial = new Material();
        }

        /// <summary>
        /// Length and direction come from the two points; DisBotToDeck is the start z plus that
        /// length.
        /// </summary>
        public DetailOneColumn(Section section, Material material, PointInfo startPtInfo, PointInfo endPtInfo,
            int pieces, float pieceDis, Eccentricity ecc)
            : base(BRD.Material.Clone(material), section, ecc, startPtInfo.pt.y, startPtInfo.pt.z,
            new Geometry.Edge(startPtInfo.pt, endPtInfo.pt).Length, pieces, pieceDis)
        {
            type = "立柱";
            Vector = new Geometry.Vector(startPtInfo.pt, endPtInfo.pt);
            _startPtIndex = startPtInfo.Index;
            _endPtIndex = endPtInfo.Index;
            Color = Color.FromArgb(113, 113, 113);
            DisBotToDeck = startPtInfo.pt.z + _length;
        }

        public void ConnectPtIDAdjust()
        {
            if (_unitGroup.UnitCount == 0)
                return;

            _unitGroup[0].iID = _startPtIndex;
            if (!IsQiaoDun)
            {
                _unitGroup[_unitGroup.UnitCount - 1].jID = _endPtIndex;
            }
        }

        /// <summary>
        /// Uses record list 0, so _recordPtInfos must hold at least one list. Node k sets unit k -
        /// 1's i end, and the last node sets the last unit's j end. Throws without volumes.
        /// </summary>
        public void GetUnitGroup(int unitBeginIndex, Material xlMaterial)
        {
            if (!(_volumeList.Count > 0))
                throw new Exception(type + "未给予\"体\"信息");

            _unitGroup = new UnitGroup(type, _volumeList, unitBeginIndex, basicEdges, _qljcSectionList, _count, _dis, _color);
            XLMaterial = BRD.Material.Clone(xlMaterial);
            for (int i = 0; i < _recordPtInfos[0].Count; i++)
            {
                if (_recordPtInfos[0][i].Index - 1 == _unitGroup.UnitCount)
                {
                    _unitGroup[_unitGroup.UnitCount - 1].jXLMaterial = XLMaterial;
                    continue;
                }
                _unitGroup[_recordPtInfos[0][i].Index - 1].iXLMaterial = XLMaterial;
            }
        }

        /// <summary>
        /// Drawn from y = DisBotToDeck downward by _length at x = fBegin; IsEcc is not used.
        /// </summary>
        public override void GetEdges(bool IsEcc)
        {
            Geometry.Edge edge = new Geometry.Edge(new Geometry.Point3D(fBegin, DisBotToDeck, 0), new Geometry.Point3D(fBegin, DisBotToDeck - _length, 0));
            EdgeList.Add(edge);
        }

        public void GetEdges()
        {
            Geometry.Edge edge = new Geometry.Edge(startPt, endPt);
            EdgeList.Add(edge);
        }

        /// <summary>
        /// Vertical line at x = begin from y = 0 to top. _length becomes the gap from the top down
        /// to the first crossing, so top 20 with a crossing at y = 15 gives 5. Each non-crossing
        /// edge sets _length to top, so with no crossing _length ends at top and null is returned.
        /// </summary>
        public Geometry.Edge GetColumnHeight(float begin, float top, List<Geometry.Edge> edgeList)
        {
            if (edgeList.Count < 1)
            {
                return null;
            }
            else
            {
                for (int i = 0; i < edgeList.Count; i++)
                {
                    Geometry.Point3D p1 = new Geometry.Point3D(begin, 0, 0);
                    Geometry.Point3D p2 = new Geometry.Point3D(begin, top, 0);
                    Geometry.Edge e1 = new Geometry.Edge(p1, p2);

                    foreach (Geometry.Edge item in edgeList)
                    {
                        if (new Geometry.Edge().SegmentIntersect(item.beginPoint, item.endPoint, e1.beginPoint, e1.endPoint))
                        {
                            Geometry.Point3D endPt = Geometry.Edge.GetIntersectedPt(item, e1);
                            _length = Geometry.Point3D.Distance(p2, endPt);
                            return new Geometry.Edge(p2, endPt);
                        }
                        _length = top;
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Line from (begin, 0) up to top - distance. Each crossing edge sets startPt to the line's
        /// upper end and endPt to the crossing, so the last crossing wins. Each edge that misses
        /// resets _length to top.
        /// </summary>
        public void GetColumnHeight(float begin, float top, float distance, List<Geometry.Edge> edgeList)
        {
            for (int i = 0; i < edgeList.Count; i++)
            {
                Geometry.Point3D p1 = new Geometry.Point3D(begin, 0, 0);
                Geometry.Point3D p2 = new Geometry.Point3D(begin, top-distance, 0);
                Geometry.Edge e1 = new Geometry.Edge(p1, p2);
                

                foreach (Geometry.Edge item in edgeList)
                {
                    if (new Geometry.Edge().SegmentIntersect(item.beginPoint, item.endPoint, e1.beginPoint, e1.endPoint))
                    {
                        Geometry.Point3D endPt = Geometry.Edge.GetIntersectedPt(item, e1);
                        startPt = p2;
                        this.endPt = endPt;
                    }
                    else
                    {
                        _length = top;
                    }
                }
            }
        }

        /// <summary>
        /// Drawn from a caller-given top yPos downward by _length.
        /// </summary>
        public void GetEdges(float yPos)
        {
            Geometry.Edge edge = new Geometry.Edge(new Geometry.Point3D(fBegin, yPos, 0), new Geometry.Point3D(fBegin, yPos - _length, 0));
            EdgeList.Add(edge);
        }
    }
}
