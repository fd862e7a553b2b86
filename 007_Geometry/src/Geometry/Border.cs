/*
 * Plain holder for a set of Section cells, string and float lookup tables, a DataTable, a base
 * Point3D and a base section index, each exposed through an unchecked get/set property.
 */
using System.Collections.Generic;
using System.Data;

namespace Geometry
{
    public class Border
    {
        private List<Section> m_Cells;
        private Dictionary<string, string> m_Operations;
        private Dictionary<string, float> m_CoreParaList;
        private DataTable m_ParaMapTable;
        private Point3D m_BasePoint;
        private int m_BaseSection;
        /// <summary>
        /// Sets nothing, so the lists, dictionaries and table stay null until assigned, and
        /// BaseSection starts at 0.
        /// </summary>
        public Border()
        {}

        /// <summary>
        /// Setters keep the caller's object itself, so later changes by the caller show through
        /// here.
        /// </summary>
        public List<Section> Cells
        {
            get { return m_Cells; }
            set { m_Cells = value; }
        }

        public Dictionary<string,string> Operations
        {
            get { return m_Operations; }
            set { m_Operations = value; }
        }

        public Dictionary<string,float> CoreParaList
        {
            get { return m_CoreParaList; }
            set { m_CoreParaList = value; }
        }

        public DataTable ParaMapTable
        {
            get { return m_ParaMapTable; }
            set { m_ParaMapTable = value; }
        }

        public Point3D BasePoint
        {
            get { return m_BasePoint; }
            set { m_BasePoint = value; }
        }

        public int BaseSection
        {
            get { return m_BaseSection; }
            set { m_BaseSection = value; }
        }
    }
}
