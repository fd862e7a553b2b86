/*
 * Hanger member between two recorded points: its length is their 3D distance, and its first and
 * last unit nodes are tied to those points' indices. Its 2D drawing edge comes either from the
 * stored end points or from a vertical line cut against a list of edges, which the GetLassoHeight
 * overloads search.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;

namespace BRD
{
    [Serializable]
    public class DetailLasso : BasicElement
    {
        public Material GBMaterial;
        public QLJCSection GBSection;
        private Geometry.Point3D startPt;
        private Geometry.Point3D endPt;
        public float InitialStress = 10f;

        public DetailLasso() { startPt = new Geometry.Point3D(); endPt = new Geometry.Point3D(); }

        /// <summary>
        /// Height sits 0.001 below the start point's y. startPt and endPt hold both ends in the
        /// drawing plane, with y mapped to x and z mapped to y.
        /// </summary>
        public DetailLasso(Section section, Material material, PointInfo startPtInfo, PointInfo endPtInfo,
            int pieces, float pieceDis, Eccentricity ecc)
            : base(BRD.Material.Clone(material), section, ecc, startPtInfo.pt.y - 0.001f, startPtInfo.pt.z, 
            new Geometry.Edge(startPtInfo.pt, endPtInfo.pt).Length, pieces, pieceDis)
        {
            type = "吊杆";
            Vector = new Geometry.Vector(startPtInfo.pt, endPtInfo.pt);
            _startPtIndex = startPtInfo.Index;
            _endPtIndex = endPtInfo.Index;

            startPt = new Geometry.Point3D(startPtInfo.pt.y, startPtInfo.pt.z, 0);
            endPt = new Geometry.Point3D(endPtInfo.pt.y, endPtInfo.pt.z, 0);
            Color = Color.FromArgb(64, 128, 128);
            GBMaterial = BRD.Material.Clone(material);
            GBSection = section.GetQLJCSection();
        }

        #region
        /// <summary>
        /// The first unit starts at the start point index and the last unit ends at the end point
        /// index, so the hanger shares those nodes; does nothing without units.
        /// </summary>
        public void ConnectPtIDAdjust()
        {
            if (_unitGroup.UnitCount == 0)
                return;

            _unitGroup[0].iID = _startPtIndex;
            _unitGroup[_unitGroup.UnitCount - 1].jID = _endPtIndex;
        }
        #endregion
        public override void GetEdges(bool IsEcc)
        {
            Geometry.Edge edge = new Geometry.Edge(new Geometry.Point3D(fBegin, 0, 0), new Geometry.Point3D(fBegin, _length, 0));
            EdgeList.Add(edge);
        }

        public void GetEdges()
        {
            Geometry.Edge edge = new Geometry.Edge(startPt, endPt);
            EdgeList.Add(edge);
        }

        /// <summary>
        /// Drops a vertical line at x = begin from y = 0 to top and takes the first edge in
        /// edgeList that crosses it. _length becomes top minus the gap to the crossing, which is
        /// the crossing's height: top 20 with a crossing at y = 15 gives 15. Returns the edge from
        /// the top to the crossing, or null when the list is empty or nothing crosses.
        /// </summary>
        public Geometry.Edge GetLassoHeight(float begin, float top, List<Geometry.Edge> edgeList)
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
                            _length = top - Geometry.Point3D.Distance(p2, endPt);
                            return new Geometry.Edge(p2, endPt);
                        }
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Tests the line from (begin, top) down by distance. Each crossing edge sets startPt to
        /// the line's lower end and endPt to the crossing, so the last crossing in list order wins.
        /// _length is untouched, and with no crossing both points stay as they were.
        /// </summary>
        public void GetLassoHeight(float begin, float top, float distance, List<Geometry.Edge> edgeList)
        {
            for (int i = 0; i < edgeList.Count; i++)
            {
                Geometry.Point3D p1 = new Geometry.Point3D(begin, top, 0);
                Geometry.Point3D p2 = new Geometry.Point3D(begin, top - distance, 0);
                Geometry.Edge e1 = new Geometry.Edge(p1, p2);


                foreach (Geometry.Edge item in edgeList)
                {
                    if (new Geometry.Edge().SegmentIntersect(item.beginPoint, item.endPoint, e1.beginPoint, e1.endPoint))
                    {
                        Geometry.Point3D endPt = Geometry.Edge.GetIntersectedPt(e1, item);
                        startPt = p2;
                        this.endPt = endPt;
                    }
                }
            }
        }
    }
}
