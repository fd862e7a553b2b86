using System;
using System.Collections.Generic;
using System.Drawing;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 一个构件划分出的单元组。第 i 个单元连接节点 b+i+1 和 b+i+2（b 为起始编号），
    /// 所以相邻的构件各自编号，UnitEndIndex（最后一个节点号）就是下一个构件的起始编号。
    /// </summary>
    [Serializable]
    public class UnitGroup
    {
        private List<Unit> _units;
        private int _unitBeginIndex;

        /// <summary>
        /// 只有一个单元的组（刚臂）
        /// </summary>
        public UnitGroup()
        {
            _units = new List<Unit>();
            Unit unit = new Unit();
            unit.UnitID = 1;
            unit.iID = 1;
            unit.jID = 2;
            _units.Add(unit);
        }

        public UnitGroup(string type, List<Volume> volumeList, int unitBeginIndex, List<Edge> basicEdges,
            List<QLJCSection> qljcSectionList, int count, float dis, Color color)
        {
            _unitBeginIndex = unitBeginIndex;
            _units = new List<Unit>();
            for (int i = 0; i < basicEdges.Count; i++)
            {
                Edge edge = basicEdges[i];
                Unit unit = new Unit();
                unit.UnitID = unitBeginIndex + i + 1;
                unit.iID = unitBeginIndex + i + 1;
                unit.jID = unitBeginIndex + i + 2;
                unit.iPt = Point3D.Copy(edge.beginPoint);
                unit.jPt = Point3D.Copy(edge.endPoint);
                unit.LablePt = Point3D.CenterPt(edge.beginPoint, edge.endPoint);
                unit.Length = edge.Length;
                unit.countOfVolume = count;
                unit.distanceOfVolume = dis;
                unit.Color = color;
                // 横向多片时各片轴线沿 x 对称排开
                for (int k = 0; k < count; k++)
                {
                    float dx = -(count - 1) * dis / 2 + k * dis;
                    unit.iPts.Add(new Point3D(edge.beginPoint.x + dx, edge.beginPoint.y, edge.beginPoint.z));
                    unit.jPts.Add(new Point3D(edge.endPoint.x + dx, edge.endPoint.y, edge.endPoint.z));
                    unit.LablePts.Add(new Point3D(unit.LablePt.x + dx, unit.LablePt.y, unit.LablePt.z));
                }
                if (i < volumeList.Count)
                {
                    unit.UnitVolume = volumeList[i];
                    if (volumeList[i].FaceList.Count > 1)
                    {
                        unit.iSection = volumeList[i].FaceList[0];
                        unit.jSection = volumeList[i].FaceList[volumeList[i].FaceList.Count - 1];
                    }
                }
                if (i < qljcSectionList.Count) unit.iQLJCSection = qljcSectionList[i];
                if (i + 1 < qljcSectionList.Count) unit.jQLJCSection = qljcSectionList[i + 1];
                _units.Add(unit);
            }
        }

        public Unit this[int index]
        {
            get { return _units[index]; }
        }

        public int UnitCount { get { return _units.Count; } }

        /// <summary>
        /// 本组最后一个节点号
        /// </summary>
        public int UnitEndIndex { get { return _unitBeginIndex + _units.Count + 1; } }
    }
}
