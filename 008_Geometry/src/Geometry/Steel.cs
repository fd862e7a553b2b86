/*
 * Describes a reinforcing bar as an AtomPattern. The base constructor records the bar's polylines
 * as operation rows in the map table. Diameter and Grade are stored exactly as given, with Grade
 * taken from the SteelGrade enumeration.
 */
using System.Collections.Generic;
using System.ComponentModel;

namespace Geometry
{
    public class Steel : AtomPattern
    {
        public enum SteelGrade { HRB235, HRB335, HRB400, RRB400, HRB500 };
        private int m_Diameter;
        private SteelGrade m_Grade;
        /// <summary>
        /// 直径
        /// </summary>
        [Category("钢筋")]
        public int Diameter
        {
            get { return m_Diameter; }
            set { m_Diameter = value; }
        }

        [Category("钢筋")]
        public SteelGrade Grade
        {
            get { return m_Grade; }
            set { m_Grade = value; }
        }
        public Steel(List<GeometryData> geoData, int diameter, SteelGrade grade)
            : base(geoData)
        {
            Diameter = diameter;
            Grade = grade;
        }
    }
}
