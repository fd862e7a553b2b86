/*
 * Holds the data that describes a border: its cross sections, named string operations, named float
 * core parameters, a parameter table, a base point and a base section number. It only stores these
 * values through get/set properties. Nothing is computed, checked or linked between members.
 */
using System.Collections.Generic;
using System.Data;


////与边界相关的工具类
namespace Geometry
{
    /// <summary>
    /// 边界类
    /// </summary>
    public class Border
    {
        private List<Section> m_Cells;//边界的截面
        private Dictionary<string, string> m_Operations;// 边界操作
        private Dictionary<string, float> m_CoreParaList;//核心参数类
        private DataTable m_ParaMapTable;// 边界参数
        private Point3D m_BasePoint;//边界基点
        private int m_BaseSection;// 截面基点
        /// <summary>
        /// Sets nothing: Cells, Operations, CoreParaList, ParaMapTable and BasePoint stay null and
        /// BaseSection stays 0 until assigned.
        /// </summary>
        public Border() { }

        #region 属性
        /// <summary>
        /// 边界截面
        /// </summary>
        public List<Section> Cells
        {
            get { return m_Cells; }
            set { m_Cells = value; }
        }

        /// <summary>
        /// 边界操作
        /// </summary>
        public Dictionary<string, string> Operations
        {
            get { return m_Operations; }
            set { m_Operations = value; }
        }

        /// <summary>
        /// 核心参数类
        /// </summary>
        public Dictionary<string, float> CoreParaList
        {
            get { return m_CoreParaList; }
            set { m_CoreParaList = value; }
        }

        /// <summary>
        /// 边界字段
        /// </summary>
        public DataTable ParaMapTable
        {
            get { return m_ParaMapTable; }
            set { m_ParaMapTable = value; }
        }
        /// <summary>
        /// 边界基点
        /// </summary>
        public Point3D BasePoint
        {
            get { return m_BasePoint; }
            set { m_BasePoint = value; }
        }
        /// <summary>
        /// 截面基点
        /// </summary>
        public int BaseSection
        {
            get { return m_BaseSection; }
            set { m_BaseSection = value; }
        }
        #endregion
    }
}
