/*
 * Splits a face's edge list into separate closed loops of points. GetHole works on a copy, because
 * GetHoleOfFace consumes edges: it starts at the first remaining edge and lets GetAdjacencyEdge
 * chain and remove connected edges into one HoleCell. It repeats until no edges remain. Each loop
 * then has collinear points dropped by Adjust and becomes a Face in HoleList. Both lists only
 * grow, so repeated calls on one instance accumulate loops.
 */
using System.Collections.Generic;

namespace Geometry
{
    public class DealFacewithHole :BaseObject
    {
        

        public List<Face> HoleList ;//存储独立的孔面
        public List<HoleCell> CellList ;

        private int CellDepth = 0;

        public DealFacewithHole()
        {

            HoleList = new List<Face>();
            CellList = new List<HoleCell>();
        }

        /// <summary>
        /// 获得所有的孔面
        /// </summary>
        /// <param name="f">包含孔面的面，且为一个连续面</param>
        public bool GetHole(Face f)
        {
            Face faceTmp = Face.Copy(f);
            GetHoleOfFace(faceTmp);           
            foreach (HoleCell lp in CellList)
            {
                Adjust(lp.PointList);
                
                HoleList.Add(new Face(lp.PointList));
            }
            // Returns false when the face forms a single loop, meaning there is nothing to
            // separate.
            if(HoleList.Count==1)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// 对每个面进行孔的判定
        /// </summary>
        /// <param name="faceTmp">目标面的edgelist集合</param>
        private void GetHoleOfFace(Face faceTmp)
        {
            if (faceTmp.EdgeList.Count == 0)
            {
                return;
            }
            else
            {
                Point3D p0 = Point3D.Copy(faceTmp.EdgeList[0].beginPoint);
                List<Point3D> ptList = new List<Point3D>();
                GetAdjacencyEdge(p0, ref faceTmp, ref ptList);//获取第一个和初始点p0相连接的点并将该点也放入目标集合
                HoleCell hc = new HoleCell();
                hc.PointList = ptList;
                CellList.Add(hc);
                // Recursion continues until every edge has been taken into some loop.
                CellDepth++;
                if (faceTmp.EdgeList.Count != 0)
                {
                    GetHoleOfFace(faceTmp);
                }
            }
        }

        /// <summary>
        /// 获取和点pt相连接的和该点所在边不相同的边，并将边的起始点放入到点集合ptList中
        /// </summary>
        /// <param name="pt">确定边的点</param>
        /// <param name="faceTmp">目标面</param>
        /// <param name="ptList">存储切分下来的孔的点列表</param>
        private void GetAdjacencyEdge(Point3D pt, ref Face faceTmp, ref List<Point3D> ptList)
        {
            // Finds an edge starting at pt, records its begin point, deletes it and recurses from
            // its end point. For edges A→B, B→C, C→A starting at A, the result is [A, B, C] and
            // the edge list ends empty.
            for (int i = 0; i < faceTmp.EdgeList.Count; ++i)
            {
                if (faceTmp.EdgeList[i].beginPoint == pt)
                {
                    pt = faceTmp.EdgeList[i].endPoint;
                    ptList.Add(faceTmp.EdgeList[i].beginPoint);
                    faceTmp.EdgeList.Remove(faceTmp.EdgeList[i]);
                    GetAdjacencyEdge(pt, ref faceTmp, ref ptList);
                }
            }
        }

        private void Adjust(List<Point3D> lp)
        {
            for (int i = 0; i < lp.Count; i++)
            {
                Point3D p1 = new Point3D(lp[i].x, lp[i].y, lp[i].z);
                Point3D p2 = new Point3D(lp[(i + 1) % lp.Count].x, lp[(i + 1) % lp.Count].y, lp[(i + 1) % lp.Count].z);
                Point3D p3 = new Point3D(lp[(i + 2) % lp.Count].x, lp[(i + 2) % lp.Count].y, lp[(i + 2) % lp.Count].z);
                Vector v1 = new Vector(p1, p2);
                Vector v2 = new Vector(p1, p3);
                // |v1×v2|/|v1| is the distance of p3 from the line through p1 and p2. Below
                // 0.0001, p2 lies on a straight run and is removed, then the scan restarts. For
                // example, (0,0,0),(1,0,0),(2,0,0) gives 0, so (1,0,0) is dropped.
                if (Vector.Cross(v1, v2).Length() / v1.Length() < 0.0001)
                {
                    lp.Remove(lp[(i + 1) % lp.Count]);
                    Adjust(lp);
                }
            }
        }
    }
}
