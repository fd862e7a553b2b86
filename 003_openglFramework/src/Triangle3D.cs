/*
 * Describes a triangle by three Node corners plus a list of them. Its area and incenter are
 * derived from the corners' PosOrigin positions.
 */
using System.Collections.Generic;
using Geometry;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// 基于三角形的声屏障几何定义
    /// </summary>
    public class Triangle3D
    {
        #region 数据成员

        /// <summary>
        /// 三角形的第一个节点
        /// </summary>
        public Node P1;
        /// <summary>
        /// 三角形的第二个节点
        /// </summary>
        public Node P2;
        /// <summary>
        /// 三角形的第三个节点
        /// </summary>
        public Node P3;
        /// <summary>
        /// 三角形的节点集合
        /// </summary>
        public List<Node> nodes;
        #endregion
        #region 构造函数
        /// <summary>
        /// 声屏障膜
        /// </summary>
        public Triangle3D()
        {            
            // nodes starts empty here, and the three new nodes are not added to it.
            P1 = new Node();
            P2 = new Node();
            P3 = new Node();
            nodes = new List<Node>();
        }
        /// <summary>
        /// 声屏障膜
        /// </summary>
        /// <param name="p1"></param>
        /// <param name="p2"></param>
        /// <param name="p3"></param>
        public Triangle3D(Node p1, Node p2, Node p3)
        {
            // nodes holds p1, p2 and p3 in that order, the same arguments assigned to P1 to P3.
            P1 = p1;
            P2 = p2;
            P3 = p3;
            nodes = new List<Node>();
            nodes.Add(p1);
            nodes.Add(p2);
            nodes.Add(p3);
        }
        /// <summary>
        /// 声屏障膜
        /// </summary>
        /// <param name="pt1"></param>
        /// <param name="pt2"></param>
        /// <param name="pt3"></param>
        public Triangle3D(Point3D pt1, Point3D pt2, Point3D pt3)
        {
            // Each point is wrapped in a new Node numbered 1, 2 or 3 by its position, before all
            // three are listed.
            P1 = new Node(pt1, 1);
            P2 = new Node(pt2, 2);
            P3 = new Node(pt3, 3);           
            nodes = new List<Node>();
            nodes.Add(P1);
            nodes.Add(P2);
            nodes.Add(P3);
        }
        #endregion
        #region 几何方法

        /// <summary>
        /// 返回三角形的面积
        /// </summary>     
        public float GetTreArea()
        {
            // The area is 0.5 × P12 × P23, where P23 is the length of side P2–P3 and P12 comes
            // from the three-point Distance overload; values of 4 and 3 give 6.
            float P12 = Point3D.Distance(P1.PosOrigin, P2.PosOrigin, P3.PosOrigin);
            float P23 = Point3D.Distance(P2.PosOrigin, P3.PosOrigin);
            float S = 0.5f * P12 * P23;
            return S;
        }
        /// <summary>
        /// 得到三角形的内心
        /// </summary>   
        public Point3D GetNeixing()
        {
            // Each corner is weighted by the length of the side opposite it, and the sum is
            // divided by the perimeter. For (0,0,0), (4,0,0) and (0,3,0) the weights are 5, 3 and
            // 4 and the perimeter is 12, so x = 12/12 = 1 and y = 12/12 = 1, giving (1,1,0). Three
            // coincident corners make config 0 and the result NaN.
            float D23 = Point3D.Distance(P2.PosOrigin, P3.PosOrigin);
            float D13 = Point3D.Distance(P1.PosOrigin, P3.PosOrigin);
            float D12 = Point3D.Distance(P1.PosOrigin, P2.PosOrigin);
            float config = D23 + D13 + D12;
            float x = (D23 * P1.PosOrigin.x + D13 * P2.PosOrigin.x + D12 * P3.PosOrigin.x) / config;
            float y = (D23 * P1.PosOrigin.y + D13 * P2.PosOrigin.y + D12 * P3.PosOrigin.y) / config;
            float z = (D23 * P1.PosOrigin.z + D13 * P2.PosOrigin.z + D12 * P3.PosOrigin.z) / config;
            Point3D neiPoint = new Point3D(x, y, z);
            return neiPoint;
        }
        
        #endregion

    }
}
