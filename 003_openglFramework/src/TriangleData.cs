/*
 * Holds the values for one triangle: a centre point, an area, a stress vector, a normal stress,
 * two shear values, a cell ID, a top flag, a distance and a normal vector. The type has no
 * behavior beyond giving those members defaults, and unlike the IndexExtre classes it is not
 * marked serializable.
 */
using Geometry;
namespace openglFramework
{
    public class TriangleData
    {
        public Point3D Gcenter;
        public float area;
        public StressVector GstressVector;//Area share force
        public float GSgmn;//法面法向应力分量（即将切面的切向封闭力作用在面积矢量上得到的结果向量再除以面积）
        public float Xshear;
        public float Yshear;
        public int CellID;
        public bool IsTop;
        public float Dis;
        public Vector Normal;
        /// <summary>
        /// The object-typed members get fresh instances here, so none of them is null after
        /// construction. Dis is not assigned and keeps the numeric default 0.
        /// </summary>
        public TriangleData()
        {
            Gcenter = new Point3D();
            GstressVector = new StressVector();
            GSgmn = 0.0f;
            this.area = 0;
            CellID = 0;
            IsTop = false;
            this.Normal =new Vector();
            Xshear = 0;
            Yshear = 0;
        }
    }
}
