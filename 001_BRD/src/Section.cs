using System;
using System.Collections.Generic;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 参数化截面的基类。GetRingList 生成截面轮廓：ringPtList[0] 为外环，其余为内环（孔）；
    /// 坐标在截面平面 (x, y) 内，y 向上。
    /// </summary>
    [Serializable]
    public class Section
    {
        public List<List<Point3D>> ringPtList;
        protected float _hOfSection;
        protected float _x0;
        protected float _y0;
        protected string type;
        public Point3D ptTopCenter;
        public Point3D ptBottomCenter;
        public float topMaxWidth;
        public float bottomMaxWidth;

        private string _name = "";
        private int _sectionID;

        public Section()
        {
            ringPtList = new List<List<Point3D>>();
            type = "";
        }

        public string Name { get { return _name; } set { _name = value; } }
        public int SectionID { get { return _sectionID; } set { _sectionID = value; } }

        /// <summary>
        /// 生成截面轮廓，由各截面重写
        /// </summary>
        public virtual void GetRingList()
        {
        }

        public string GetID_Name()
        {
            return SectionID.ToString() + ":" + Name;
        }

        public string GetSectionType()
        {
            return type;
        }

        public float GetHeight()
        {
            return _hOfSection;
        }

        /// <summary>
        /// 逐字段复制，轮廓点也复制，副本可单独修改。
        /// </summary>
        public Section Clone()
        {
            Section section = (Section)MemberwiseClone();
            if (ringPtList != null)
            {
                section.ringPtList = new List<List<Point3D>>();
                foreach (List<Point3D> ring in ringPtList)
                {
                    List<Point3D> copy = new List<Point3D>();
                    foreach (Point3D pt in ring) copy.Add(Point3D.Copy(pt));
                    section.ringPtList.Add(copy);
                }
            }
            if (!ReferenceEquals(ptTopCenter, null)) section.ptTopCenter = Point3D.Copy(ptTopCenter);
            if (!ReferenceEquals(ptBottomCenter, null)) section.ptBottomCenter = Point3D.Copy(ptBottomCenter);
            return section;
        }

        /// <summary>
        /// 把轮廓平移，使构件轴线落在截面的中心、顶部或底部。
        /// </summary>
        public void OriginChange(Eccentricity ecc)
        {
            if (ringPtList == null || ringPtList.Count == 0) GetRingList();
            Point3D origin;
            switch (ecc)
            {
                case Eccentricity.Top: origin = ptTopCenter; break;
                case Eccentricity.Bottom: origin = ptBottomCenter; break;
                default: origin = Point3D.CenterPt(ptTopCenter, ptBottomCenter); break;
            }
            float dx = origin.x, dy = origin.y;
            foreach (List<Point3D> ring in ringPtList)
            {
                for (int i = 0; i < ring.Count; i++)
                {
                    ring[i] = new Point3D(ring[i].x - dx, ring[i].y - dy, ring[i].z);
                }
            }
            ptTopCenter = new Point3D(ptTopCenter.x - dx, ptTopCenter.y - dy, ptTopCenter.z);
            ptBottomCenter = new Point3D(ptBottomCenter.x - dx, ptBottomCenter.y - dy, ptBottomCenter.z);
        }

        /// <summary>
        /// 检测用截面：外环各点，高度为截面高，面积为外环面积减去内环面积。
        /// </summary>
        public QLJCSection GetQLJCSection()
        {
            if (ringPtList == null || ringPtList.Count == 0) GetRingList();
            List<QLJCSectionPt> pts = new List<QLJCSectionPt>();
            foreach (Point3D pt in ringPtList[0])
            {
                pts.Add(new QLJCSectionPt(Point3D.Copy(pt)));
            }
            float area = RingArea(ringPtList[0]);
            for (int i = 1; i < ringPtList.Count; i++)
            {
                area -= RingArea(ringPtList[i]);
            }
            return new QLJCSection(pts, _hOfSection, area);
        }

        /// <summary>
        /// 多边形面积（鞋带公式，取绝对值）
        /// </summary>
        public static float RingArea(List<Point3D> ring)
        {
            double sum = 0;
            for (int i = 0; i < ring.Count; i++)
            {
                Point3D a = ring[i];
                Point3D b = ring[(i + 1) % ring.Count];
                sum += (double)a.x * b.y - (double)b.x * a.y;
            }
            return (float)Math.Abs(sum / 2);
        }
    }
}
