/*
 * Pier of two stacked parts running down from extendL above the first point, at the midpoint of
 * two recorded points. It has one section per division node, and only its first unit end is tied
 * to an existing node.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace BRD
{
    [Serializable]
    public class DetailOnePier : BasicElement
    {
        public float DisTopToDeck;
        public float DisBotToDeck;
        private float _h1;
        private float _h2;
        private PointInfo startPtInfo;
        private Geometry.Point3D startPt;
        private Geometry.Point3D endPt;

        

        public DetailOnePier() { startPt = new Geometry.Point3D(); endPt = new Geometry.Point3D(); }

        /// <summary>
        /// With h1 3, h2 5 and extendL 1, the pier is 9 long and _lengthList is [4, 9].
        /// </summary>
        public DetailOnePier(Section section, Material material, PointInfo ptInfo1, PointInfo ptInfo2, 
            float h1, float h2, float extendL,
            int pieces, float dis, Eccentricity ecc)
            : base(BRD.Material.Clone(material), section, ecc, ptInfo1.pt.y + extendL, (ptInfo1.pt.z + ptInfo2.pt.z) / 2, 
            h1 + h2 + extendL, pieces, dis)
        {
            type = "推力墩";
            _startPtIndex = ptInfo1.Index;
            startPtInfo = new PointInfo(Geometry.Point3D.CenterPt(ptInfo1.pt, ptInfo2.pt));
            startPtInfo.pt.y += extendL;
            startPtInfo.Index = _startPtIndex;
            Vector = new Geometry.Vector(0, -1, 0);

            _h1 = h1 + extendL; _h2 = h2;
            List<float> list = new List<float>();
            list.Add(_h1);
            list.Add(_h1 + h2);

            Color = Color.FromArgb(113, 113, 113);

            // The list is cumulative, so it ends at the total length h1 + h2 + extendL.
            _lengthList = list;
        }

        /// <summary>
        /// One section per node of the two segments: the pier's own, then clones of bSection and
        /// cSection. Each simplified section carries Count and Dis in its first two points, and
        /// calling again appends three more.
        /// </summary>
        public void GetSectionList(Section bSection, Section cSection)
        {
            _sectionList.Add(_section);
            _sectionList.Add(bSection.Clone());
            _sectionList.Add(cSection.Clone());
            for (int i = 0; i < _sectionList.Count; i++)
            {
                _qljcSectionList.Add( _sectionList[i].GetQLJCSection());
                _qljcSectionList[i].qljcPtList[0].Info = Count;
                _qljcSectionList[i].qljcPtList[1].Info = Dis;
            }
        }

        /// <summary>
        /// Ties only the first unit's start to the start point index; does nothing without units.
        /// </summary>
        public void ConnectPtIDAdjust()
        {
            if (_unitGroup.UnitCount == 0)
                return;

            _unitGroup[0].iID = _startPtIndex;
        }

        /// <summary>
        /// DisTopToDeck and DisBotToDeck are not set in this class, so they must be filled before
        /// drawing.
        /// </summary>
        public override void GetEdges(bool IsEcc)
        {
            Geometry.Edge edge = new Geometry.Edge(new Geometry.Point3D(fBegin, DisBotToDeck, 0), new Geometry.Point3D(fBegin, DisTopToDeck, 0));
            EdgeList.Add(edge);
        }
    }
}
