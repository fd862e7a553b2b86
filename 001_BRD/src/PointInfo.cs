using System;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 构件上记录的点及其节点号
    /// </summary>
    [Serializable]
    public class PointInfo
    {
        public Point3D pt;
        public int Index;

        public PointInfo(Point3D pt)
        {
            this.pt = pt;
        }

        public PointInfo(Point3D pt, int index)
        {
            this.pt = pt;
            this.Index = index;
        }
    }
}
