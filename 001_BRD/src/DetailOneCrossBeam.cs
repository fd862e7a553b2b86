/*
 * Horizontal tie beam of count - 1 equal pieces, centred on a recorded point along x. Its
 * cumulative piece ends fill _lengthList at construction. The height overload finds where a
 * vertical line meets a list of edges, and both GetEdges overloads record a single drawing point
 * rather than an edge.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;

namespace BRD
{
    [Serializable]
    public class DetailOneCrossBeam : BasicElement
    {
        private Geometry.Point3D _centerPt;
        private float _singleLength;
        public int ID;

        public DetailOneCrossBeam() { }
        /// <summary>
        /// With count 3 and length 4, the beam is 8 long and starts 4 before the centre; _count
        /// then holds the 2 pieces, not the 1 passed to the base.
        /// </summary>
        public DetailOneCrossBeam(Section section, Material material, PointInfo centerPtInfo, int count, float length, Eccentricity ecc)
            : base(material, section, ecc, centerPtInfo.pt.y, centerPtInfo.pt.x, length * (count - 1), 1, 0)
        {
            type = "横系梁";
            Vector = new Geometry.Vector(1, 0, 0);
            _count = count - 1;
            _centerPt = Geometry.Point3D.Copy(centerPtInfo.pt);
            _singleLength = length;
            StartPt = Geometry.Point3D.Move(_centerPt, -Vector, _length / 2);
            fBegin = StartPt.x;
            Height = StartPt.y;
            Color = Color.FromArgb(113, 113, 113);
            GetCrossBeamLengths();

        }

        /// <summary>
        /// Returns the first crossing of a vertical line at x = begin with edgeList. The crossing's
        /// height is stored in _length and used as the point's y. Returns null when the list is
        /// empty or nothing crosses.
        /// </summary>
        public Geometry.Point3D GetColumnHeight(float begin, float top, List<Geometry.Edge> edgeList)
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
                            Geometry.Point3D centerPt = Geometry.Edge.GetIntersectedPt(item, e1);
                            _length = top - Geometry.Point3D.Distance(p2, centerPt);
                            return new Geometry.Point3D(centerPt.x, _length, 0);
                        }
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Two pieces of 4 give [4, 8]; with no pieces _lengthList is left as it was.
        /// </summary>
        private void GetCrossBeamLengths()
        {
            if (!(_count > 0))
            {
                return;
            }

            _lengthList = new List<float>();
            for (int i = 0; i < _count; i++)
            {
                _lengthList.Add(_singleLength);
            }
            _lengthList = ConvertList(_lengthList);
        }

        /// <summary>
        /// Uses _length as the point's height, so it follows the last GetColumnHeight result.
        /// </summary>
        public override void GetEdges(bool IsEcc)
        {
            PtList.Add(new Geometry.Point3D(fBegin, _length, 0));
        }

        public void GetEdges(float height)
        {
            PtList.Add(new Geometry.Point3D(fBegin, height, 0));
        }
    }
}
