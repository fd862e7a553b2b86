/*
 * Adds a sort index to the AtomPattern built by the base constructor, which records one operation
 * row for each polyline in geoData.
 */
using System.Collections.Generic;

namespace Geometry
{
    public class Section : AtomPattern
    {
        /// <summary>
        /// 用于排序的section索引
        /// </summary>
        private int m_SectionIndex;
        public int SectionIndex
        {
            get { return m_SectionIndex; }
            set { m_SectionIndex = value; }
        }
        public Section(List<GeometryData> geoData, int sectionIndex)
            : base(geoData)
        {
            SectionIndex = sectionIndex;
        }
    }
}
