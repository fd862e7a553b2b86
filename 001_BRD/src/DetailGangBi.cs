/*
 * Single-unit member built from a cap beam: a centred rectangle as tall as the beam section and as
 * wide as the beam is long, placed at the beam's point, with one simplified section used at both
 * unit ends.
 */
using System;

namespace BRD
{
    [Serializable]
    public class DetailGangBi : BasicElement
    {
        public Geometry.Point3D Pt;
        public DetailGangBi(DetailOneGaiBeam detailGaiBeam) 
            : base(BRD.Material.Clone(detailGaiBeam.Material) , GetRectSection(detailGaiBeam.Section.GetHeight(), detailGaiBeam.Length), Eccentricity.Center, 0, 0, 0, 1, 0)
        {
            type = "刚臂";
            Pt = detailGaiBeam.Pt;
            _qljcSectionList.Add(_section.GetQLJCSection());
            // Info 1 and 0 equal the count 1 and spacing 0 passed to the base constructor.
            _qljcSectionList[0].qljcPtList[0].Info = 1.0f;
            _qljcSectionList[0].qljcPtList[1].Info = 0.0f;
            _unitGroup = new UnitGroup();
            _unitGroup[0].iQLJCSection = _qljcSectionList[0];
            _unitGroup[0].jQLJCSection = _qljcSectionList[0];
        }

        private static Section GetRectSection(float h, float b)
        {
            OthSectionRectAngle section = new OthSectionRectAngle();
            section.H = h;
            section.B = b;
            section.GetRingList();
            section.OriginChange(Eccentricity.Center);
            return section;
        }
    }
}
