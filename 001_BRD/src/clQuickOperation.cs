/*
 * Holds section outlines as ordered point lists, each with a height and an area, and compares
 * them. QLJCSection.Equal walks both point lists in step and hands each pair to
 * QLJCSectionPt.Equal, which checks the point and its Info value.
 */
namespace BRD
{
    using Geometry;
    using System;
    using System.Collections.Generic;

    public class QLJCSection
    {
        public int ID;
        public System.Collections.Generic.List<QLJCSectionPt> qljcPtList;
        public float SectionH;
        public float Area;
        public QLJCSection()
        {
            this.qljcPtList = new System.Collections.Generic.List<QLJCSectionPt>();
        }

        /// <summary>
        /// Keeps the caller's list reference, so later changes to that list appear here.
        /// </summary>
        public QLJCSection(System.Collections.Generic.List<QLJCSectionPt> qljcPtList, float sectionH, float area)
        {
            this.qljcPtList = qljcPtList;
            this.SectionH = sectionH;
            this.Area = area;
        }

        /// <summary>
        /// Two sections match only when they have the same points in the same order; ID, SectionH
        /// and Area are not compared. A null argument throws.
        /// </summary>
        public bool Equal(QLJCSection qljcSection)
        {
            if (qljcSection.qljcPtList.Count != this.qljcPtList.Count)
            {
                return false;
            }
            for (int i = 0; i < qljcSection.qljcPtList.Count; i++)
            {
                QLJCSectionPt other = qljcSection.qljcPtList[i];
                QLJCSectionPt pt2 = this.qljcPtList[i];
                if (!other.Equal(pt2))
                {
                    return false;
                }
            }
            return true;
        }
    }

    public class QLJCSectionPt
    {
        public float Info;
        public Geometry.Point3D Pt;

        public QLJCSectionPt(Geometry.Point3D Pt)
        {
            this.Pt = Pt;
            // Equal also compares Info, so two points at the same place differ when only one of
            // them has had Info set.
            this.Info = -1f;
        }

        public bool Equal(QLJCSectionPt sPt)
        {
            if (sPt.Pt != this.Pt)
            {
                return false;
            }
            if (sPt.Info != this.Info)
            {
                return false;
            }
            return true;
        }
    }
}
