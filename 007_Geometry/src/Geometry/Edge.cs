/*
 * Models a 3D line segment along with the tools that split edges against a binary tree of edge
 * lists. Each edge stores its endpoints twice, as Point3D objects and as the x1..z2 floats, plus a
 * begin-to-end direction vector and a length worked out once in the constructor. Classify decides
 * which side of a reference edge another edge lies on. GetPartition and its Pos/Neg helpers use it
 * to walk Tree<List<Edge>> recursively, filling four caller-owned lists, and fall back to
 * Intersection and Subjection when an edge lies on a node's zero set. Static helpers copy, join,
 * split, project to 2D and replicate edges.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    //边对象  
    [Serializable]
    public class Edge : BaseObject
    {
        /// <summary>
        /// Endpoint coordinates mirrored from beginPoint and endPoint at construction; Classify,
        /// Subjection and Copy read these floats rather than the points, so both copies must be
        /// kept in step if either is changed.
        /// </summary>
        public float x1, x2;
        public float y1, y2;
        public float z1, z2;
        public Point3D beginPoint, endPoint;
        /// <summary>
        /// Despite the name, every constructor that takes points sets this from beginPoint to
        /// endPoint, so it follows the edge's own direction rather than a perpendicular.
        /// </summary>
        public Vector normal;//法向量
        /// <summary>
        /// Cached at construction and exposed read-only through Length; it is not recomputed if the
        /// public endpoint fields are changed later.
        /// </summary>
        private float length;
        public bool isEdge = true;
        #region public Edge(Point3D beginPoint, Vector normal, float length)
        /// <summary>
        /// 以起点、方向向量和长度构造矢量
        /// </summary>
        /// <param name="beginPoint">起点</param>
        /// <param name="normal">方向向量，不必为单位化向量，构造函数自动做单位化操作</param>
        /// <param name="length">矢量长度</param>
        public Edge(Point3D beginPoint, Vector normal, float length)
        {
            // The end point is reached by walking length units from beginPoint along the unit
            // direction. For example, begin (0,0,0), normal (0,3,4) and length 10 give the unit
            // vector (0,0.6,0.8) and the end (0,6,8). The beginPoint argument is assigned directly
            // rather than rebuilt from its coordinates.
            this.beginPoint = beginPoint;
            (normal).Normalize();//方向向量单位化
            this.length = length;
            this.endPoint = new Point3D();
            endPoint.x = beginPoint.x + length * normal.x;
            endPoint.y = beginPoint.y + length * normal.y;
            endPoint.z = beginPoint.z + length * normal.z;
            x1 = beginPoint.x;
            y1 = beginPoint.y;
            z1 = beginPoint.z;
            x2 = endPoint.x;
            y2 = endPoint.y;
            z2 = endPoint.z;
            // normal is rebuilt from the two fixed endpoints, so it holds the begin-to-end vector
            // rather than the normalized argument.
            this.normal = new Vector(beginPoint, endPoint);//方向向量
        }
        #endregion

        #region public Edge(float[] v1, float[] v2)
        /// <summary>
        /// 以起点、终点坐标构造矢量
        /// </summary>
        /// <param name="v1">起点坐标数组</param>
        /// <param name="v2">终点坐标数组</param>
        public Edge(float[] v1, float[] v2)
        {
            // Each array must hold at least three values.
            x1 = v1[0];
            y1 = v1[1];
            z1 = v1[2];
            x2 = v2[0];
            y2 = v2[1];
            z2 = v2[2];
            // Separate Point3D objects are built from the array values, so later writes to v1 or
            // v2 do not reach this edge.
            beginPoint = new Point3D(v1[0], v1[1], v1[2]);
            endPoint = new Point3D(v2[0], v2[1], v2[2]);
            // Length is the Euclidean distance between the endpoints, computed in double and
            // narrowed to float; for example, (0,0,0) to (3,4,0) gives 5.
            this.length = Convert.ToSingle(Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2) + (z1 - z2) * (z1 - z2)));
            normal = new Vector(beginPoint, endPoint);
        }
        #endregion 

        #region public Edge(Point3D p1, Point3D p2)
        /// <summary>
        /// 以起点、终点构造矢量
        /// </summary>
        /// <param name="p1">起点</param>
        /// <param name="p2">终点</param>
        public Edge(Point3D p1, Point3D p2)
        {
            x1 = p1.x;
            y1 = p1.y;
            z1 = p1.z;
            x2 = p2.x;
            y2 = p2.y;
            z2 = p2.z;
            // The endpoints are rebuilt from coordinates so the edge does not share the caller's
            // Point3D objects; normal, however, is built from p1 and p2 directly.
            beginPoint = new Point3D(p1.x, p1.y, p1.z);
            endPoint = new Point3D(p2.x, p2.y, p2.z);
            double temp = ((p1.x - p2.x) * (p1.x - p2.x) +
                                    (p1.y - p2.y) * (p1.y - p2.y) +
                                    (p1.z - p2.z) * (p1.z - p2.z));
            this.length = Convert.ToSingle(Math.Sqrt(temp));
            normal = new Vector(p1, p2);
        }
        #endregion

        #region public Edge()
        /// <summary>
        /// 缺省构造函数
        /// </summary>
        public Edge()
        {
            // Leaves the coordinate floats and the length at 0; GetPartition passes such edges as
            // placeholders that Classify may overwrite through its ref parameters.
            beginPoint = new Point3D();
            endPoint = new Point3D();
            normal = new Vector();
        }
        #endregion

        public float Length
        {
            get
            {
                return this.length;
            }
        }

        #region 边分割及边集合分割算法
        /// <summary>
        /// 判断边b相对于边a的位置，0为跨越（同时求出正负两部分），1为正维，2为负维，3为共线
        /// </summary>
        /// <param name="a">参考边</param>
        /// <param name="b">待判断边</param>
        /// <param name="Subpos">b位于正维的部分</param>
        /// <param name="Subneg">b位于负维的部分</param>
        /// <returns>分类结果</returns>
        public int Classify(Edge a, Edge b, ref Edge Subpos, ref Edge Subneg)
        {
            // Both endpoints of b are measured against a along a.normal. Each endpoint's dot
            // product with a.normal, taken from a.beginPoint and divided by the normal's length,
            // is a signed distance, and distances under 1e-5 are snapped to 0. Opposite signs mean
            // b crosses and is cut, returning 0. Otherwise: both non-negative with one positive
            // gives 1, both non-positive with one negative gives 2, and both zero gives 3.
            Vector vBegin = new Vector(a.beginPoint, b.beginPoint);
            Vector vEnd = new Vector(a.beginPoint, b.endPoint);
            Vector n = Vector.Copy(a.normal);
            float len = n.Length();
            float dotBegin = Vector.Dot(n, vBegin);
            float dotEnd = Vector.Dot(n, vEnd);
            if (Math.Abs(dotBegin / len) < 1e-05)
                dotBegin = 0;
            if (Math.Abs(dotEnd / len) < 1e-05)
                dotEnd = 0;
            if (dotEnd * dotBegin < 0)
            {
                // t is where the signed distance crosses zero along b; for example, dotBegin -2
                // and dotEnd 6 give t = 2/8 = 0.25, placing the cut a quarter of the way from b's
                // begin.
                float t = dotBegin / (dotBegin - dotEnd);
                float x = b.x1 + t * (b.x2 - b.x1);
                float y = b.y1 + t * (b.y2 - b.y1);
                float z = b.z1 + t * (b.z2 - b.z1);
                Point3D pBegin = new Point3D(b.x1, b.y1, b.z1);
                Point3D pEnd = new Point3D(b.x2, b.y2, b.z2);
                Point3D pCut = new Point3D(x, y, z);
                // The piece holding the endpoint with the negative distance goes to Subneg, and
                // both pieces keep b's begin-to-end direction.
                if (dotBegin < 0)
                {
                    Subneg = new Edge(pBegin, pCut);
                    Subpos = new Edge(pCut, pEnd);
                }
                else
                {
                    Subneg = new Edge(pCut, pEnd);
                    Subpos = new Edge(pBegin, pCut);
                }
                return 0;
            }
            else if (dotBegin > 0 && dotEnd >= 0)
                return 1;
            else if (dotBegin >= 0 && dotEnd > 0)
                return 1;
            else if (dotBegin <= 0 && dotEnd < 0)
                return 2;
            else if (dotBegin < 0 && dotEnd <= 0)
                return 2;
            else
                return 3;
        }

        /// <summary>
        /// 边集合分割
        /// </summary>
        /// <param name="T">边集合表示的树</param>
        /// <param name="E"> 待比较边</param>
        /// <param name="Pos">树节点正维</param>
        /// <param name="Neg">树节点负维</param>
        /// <param name="CoSame">与树节点同向</param>
        /// <param name="CoDiff">与树节点反向</param>
        public void GetPartition(Tree<List<Edge>> T, Edge E, ref List<Edge> Pos, 
            ref List<Edge> Neg, ref List<Edge> CoSame, ref List<Edge> CoDiff)
        {
            // Placeholders that Classify replaces only when it returns 0.
            Edge Subpos = new Edge();
            Edge Subneg = new Edge();
            // The first edge in the node's list is the reference for the whole node. A crossing
            // edge is split and each piece continues into the matching subtree, so the four ref
            // lists gather results from every level of the recursion.
            int Flag = Classify(T.NodeData[0], E, ref Subpos, ref Subneg);
            if (Flag == 0)
            {
                GetPosPartition(T, Subpos, ref Pos, ref Neg, ref CoSame, ref CoDiff);
                GetNegPartition(T, Subneg, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            }
            else if (Flag == 1)
            {
                GetPosPartition(T, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            }
            else if (Flag == 2)
            {
                GetNegPartition(T, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            }
            else
            {
                // Flag 3 means E lies on the node's zero set. E is compared with every edge in the
                // node, overlaps are sorted into CoSame or CoDiff, and the uncovered rest of E
                // continues down the positive side.
                List<Edge> interList = new List<Edge>();
                for (int c = 0; c < T.NodeData.Count; c++)
                {
                    // Intersection adds at most one edge per call: one adding branch needs some
                    // dot product below zero, the other needs all of them equal to zero. The count
                    // difference therefore tells whether this node edge overlapped E.
                    int Num = interList.Count;
                    Intersection(E, T.NodeData[c], ref interList);
                    if (interList.Count - Num==1)//存在共线边
                    {
                        // The overlap was stored pointing along E, so a positive dot with the node
                        // edge's direction means E and that edge run the same way.
                        float tempdot = Vector.Dot(new Vector(interList[interList.Count - 1].beginPoint, interList[interList.Count - 1].endPoint),
                            new Vector(T.NodeData[c].beginPoint, T.NodeData[c].endPoint));
                        if (tempdot > 0)
                        {
                            CoSame.Add(interList[interList.Count - 1]);
                            continue;
                        }
                        else
                        {
                            CoDiff.Add(interList[interList.Count - 1]);
                            continue;
                        }
                    }
                }
                //把E除去边L的部分为新的边
                List<Edge> sublist = Subjection(E, interList);
                // Subjection returns E itself when nothing overlapped, so such an edge still
                // descends the positive subtree; if E was fully covered, the list is empty and
                // nothing more is added.
                if (sublist.Count != 0)
                {
                    for (int cy = 0; cy < sublist.Count; cy++)
                    {
                        GetPosPartition(T, sublist[cy], ref Pos, ref Neg, ref CoSame, ref CoDiff);
                    }
                }
            }
        }

        /// <summary>
        /// 节点正维
        /// </summary>
        /// <param name="T">边集合表示的树</param>
        /// <param name="E"> 待比较边</param>
        /// <param name="Pos">树节点正维</param>
        /// <param name="Neg">树节点负维</param>
        /// <param name="CoSame">与树节点同向</param>
        /// <param name="CoDiff">与树节点反向</param>
        public void GetPosPartition(Tree<List<Edge>> T, Edge E, ref List<Edge> Pos, 
            ref List<Edge> Neg, ref List<Edge> CoSame, ref List<Edge> CoDiff)
        {
            // Without a right child the edge is finished and lands in Pos; otherwise partitioning
            // repeats against the right subtree's node.
            if (T.RightTree != null)
                GetPartition(T.RightTree, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            else
                Pos.Add(E);
        }

        /// <summary>
        /// 节点负维
        /// </summary>
        /// <param name="T">边集合表示的树</param>
        /// <param name="E"> 待比较边</param>
        /// <param name="Pos">树节点正维</param>
        /// <param name="Neg">树节点负维</param>
        /// <param name="CoSame">与树节点同向</param>
        /// <param name="CoDiff">与树节点反向</param>
        public void GetNegPartition(Tree<List<Edge>> T, Edge E, 
            ref List<Edge> Pos, ref List<Edge> Neg, ref List<Edge> CoSame, ref List<Edge> CoDiff)
        {
            // Without a left child the edge is finished and lands in Neg; otherwise partitioning
            // repeats against the left subtree's node.
            if (T.LeftTree != null)
                GetPartition(T.LeftTree, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            else
                Neg.Add(E);
        }

        #endregion

        /// <summary>
        /// 计算直线和边的交解析
        /// </summary>
        /// <param name="L">直线</param>
        /// <param name="N">边</param>
        /// <param name="A">交边列表</param>
        public void Intersection(Edge L, Edge N, ref List<Edge> A)
        {
            Edge temp;
            // For collinear edges, each dot product is negative exactly when the named endpoint
            // lies strictly between the other edge's endpoints. dlbnb and dlbne test N's begin and
            // end inside L; dlbbn and dlbbe test L's begin and end inside N. A zero means the
            // endpoint coincides with one of the other edge's endpoints. When all four are zero,
            // as when L and N share both endpoints, L itself is added rather than a copy.
            float dlbnb = Vector.Dot(new Vector(N.beginPoint, L.beginPoint),
                new Vector(N.beginPoint, L.endPoint));
            float dlbne = Vector.Dot(new Vector(N.endPoint, L.beginPoint),
                new Vector(N.endPoint, L.endPoint));
            float dlbbn = Vector.Dot(new Vector(L.beginPoint, N.beginPoint),
                new Vector(L.beginPoint, N.endPoint));
            float dlbbe = Vector.Dot(new Vector(L.endPoint, N.beginPoint),
                new Vector(L.endPoint, N.endPoint));
            //存在共线边
            if (dlbnb < 0 || dlbne < 0 || dlbbn < 0 || dlbbe < 0)
            {
                // The branches pick the overlapping stretch. For example, L from (0,0,0) to
                // (10,0,0) and N from (4,0,0) to (15,0,0) give dlbnb -24, dlbne 75, dlbbn 60 and
                // dlbbe -30. The fourth branch then builds N.begin to L.end, i.e. (4,0,0) to
                // (10,0,0).
                if (dlbnb <= 0 && dlbne <= 0)
                {
                    temp = new Edge(N.beginPoint, N.endPoint);
                }
                else if (dlbbn <= 0 && dlbbe <= 0)
                {
                    temp = new Edge(L.beginPoint, L.endPoint);
                }
                else if (dlbnb < 0 && dlbbn < 0)
                {
                    temp = new Edge(N.beginPoint, L.beginPoint);
                }
                else if (dlbnb < 0 && dlbbe < 0)
                {
                    temp = new Edge(N.beginPoint, L.endPoint);
                }
                else if (dlbne < 0 && dlbbn < 0)
                {
                    temp = new Edge(N.endPoint, L.beginPoint);
                }
                else
                {
                    temp = new Edge(N.endPoint, L.endPoint);
                }
                //按L的方向存在A中
                if (Vector.Dot(new Vector(temp.beginPoint, temp.endPoint),
                    new Vector(L.beginPoint, L.endPoint)) > 0)
                    A.Add(temp);
                else
                    A.Add(new Edge(temp.endPoint, temp.beginPoint));
            }
            //存在端点共线(只要是端点共线，上面的情况其实也包括了
            if (dlbnb == 0 && dlbne == 0 && dlbbn == 0 && dlbbe == 0)
                A.Add(L);

        }

        /// <summary>
        /// 非共线情况下，被A中边包围的E的部分为新边
        /// </summary>
        /// <param name="E">一条边</param>
        /// <param name="A">E中包围E的边列表</param>
        /// <returns>E中被包围的边列表</returns>
        private List<Edge> Subjection(Edge E, List<Edge> A)
        {
            // Treats every edge in A as lying on E and returns the parts of E between them. Each
            // endpoint of each A edge becomes its distance from E's begin; the distances are
            // sorted, and the points E.begin, p1, p2, ..., E.end are paired as (0,1), (2,3) and so
            // on. For E from 0 to 10 along x and A holding 4 to 6, the points 0, 4, 6 and 10 give
            // the pieces 0-4 and 6-10.
            if (A.Count != 0)
            {
                float l = Convert.ToSingle(Math.Sqrt((E.x2 - E.x1) * (E.x2 - E.x1)
                                + (E.y2 - E.y1) * (E.y2 - E.y1) + (E.z2 - E.z1) * (E.z2 - E.z1)));
                List<Edge> B = new List<Edge>();
                List<float> parameter_list = new List<float>();
                List<Point3D> newPt = new List<Point3D>();
                for (int i = 0; i < A.Count; i++)
                {
                    float temp = Convert.ToSingle(Math.Sqrt(
                        (A[i].x1 - E.x1) * (A[i].x1 - E.x1) +
                        (A[i].y1 - E.y1) * (A[i].y1 - E.y1) +
                        (A[i].z1 - E.z1) * (A[i].z1 - E.z1)));
                    parameter_list.Add(temp);//边E上的顶点参数曲线参数
                    //接着把第二个点的参数算出来
                    float temp_2 = Convert.ToSingle(Math.Sqrt(
                        (A[i].x2 - E.x1) * (A[i].x2 - E.x1) +
                        (A[i].y2 - E.y1) * (A[i].y2 - E.y1) +
                        (A[i].z2 - E.z1) * (A[i].z2 - E.z1)));
                    parameter_list.Add(temp_2);
                }
                //排序以后每两个点组成一条边
                swap(ref parameter_list);
                //再将参数值转化为Point3D坐标
                newPt.Add(E.beginPoint);
                for (int i = 0; i < parameter_list.Count; i++)
                {
                    // Dividing by E's length l turns a distance into a fraction of E's
                    // begin-to-end offset; a zero-length E gives infinite or NaN coordinates here.
                    Point3D ptemp = new Point3D(E.x1 + parameter_list[i] * (E.x2 - E.x1) / (l),
                                                    E.y1 + parameter_list[i] * (E.y2 - E.y1) / (l),
                                                    E.z1 + parameter_list[i] * (E.z2 - E.z1) / (l));
                    newPt.Add(ptemp);
                }
                newPt.Add(E.endPoint);
                //是否出现长度为零的边,列表中出现重复点了
                for (int i = 0; i < newPt.Count; i += 2)
                {
                    // newPt holds 2 + 2·A.Count points, always an even count, so i + 1 stays in
                    // range; each pair is flipped if needed so the piece runs in E's direction.
                    Edge etemp = new Edge(newPt[i], newPt[i + 1]);
                    if (Vector.Dot(new Vector(etemp.beginPoint, etemp.endPoint),
                        new Vector(E.beginPoint, E.endPoint)) < 0)
                        etemp = new Edge(newPt[i + 1], newPt[i]);
                    // Pieces of 0.0001 or shorter are dropped, such as the empty gap left when an
                    // overlap starts exactly at E's begin.
                    if (etemp.Length > 0.0001)
                        B.Add(etemp);
                }
                return B;
            }
            else
            {
                // With no overlaps the whole of E is returned, as the same object rather than a
                // copy.
                List<Edge> B = new List<Edge>();
                B.Add(E);
                return B;
            }
        }

        /// <summary>
        /// 对参数化列表做排序处理
        /// </summary>
        /// <param name="Array">待处理参数列表，可以是List</param>
        public void swap(ref List<float> Array)
        {
            // Bubble sort into ascending order, in place. After the pass for j, the largest
            // remaining value sits at index j - 1, so each inner loop stops one element earlier.
            for (int j = Array.Count; j > 0; j--)
            {
                for (int i = 1; i < j; i++)
                {
                    if (Array[i - 1] > Array[i])
                    {
                        float temp = Array[i - 1];
                        Array[i - 1] = Array[i];
                        Array[i] = temp;
                    }
                }
            }
        }

        /// <summary>
        /// 判断两线段相交，相交返回true，不相交返回false
        /// </summary>
        /// <param name="p1"></param>
        /// <param name="p2"></param>
        /// <param name="p3"></param>
        /// <param name="p4"></param>
        /// <returns></returns>
        public bool SegmentIntersect(Point3D p1, Point3D p2, Point3D p3, Point3D p4)
        {

            // temp1 is perpendicular to the plane of p1, p2 and p3. Crossing it again with p1p2
            // gives temp2, a vector in that plane perpendicular to line p1p2; temp2 is zero when
            // p3 lies on that line.
            Vector temp1 = Vector.Cross(new Vector(p3, p2), new Vector(p1, p2));
            Vector temp2 = Vector.Cross(temp1, new Vector(p1, p2));
            // If p3 is on line p1p2, p4 is tried instead. If both are, all four points are
            // collinear, and the segments meet when p3 or p4 lies between p1 and p2, or p1 lies
            // between p3 and p4, endpoints included.
            if (temp2.Length()==0)
            {
                temp1 = Vector.Cross(new Vector(p4, p2), new Vector(p1, p2));
                temp2 = Vector.Cross(temp1, new Vector(p1, p2));
                if (temp2.Length()==0)
                    return Vector.Dot(new Vector(p3, p1), new Vector(p3, p2)) <= 0 || Vector.Dot(new Vector(p4, p1), new Vector(p4, p2)) <= 0 || Vector.Dot(new Vector(p1, p3), new Vector(p1, p4)) <= 0;
            }
            // The signs of dot1 and dot2, measured along temp2, tell which side of line p1p2 the
            // points p3 and p4 fall on; a product of zero or less means they straddle or touch it.
            Vector temp3 = new Vector(p1, p3);
            Vector temp4 = new Vector(p1, p4);
            float dot1 = Vector.Dot(temp3, temp2);
            float dot2 = Vector.Dot(temp4, temp2);
            //判断向量(p1,p3)与((p1,p2)X(p3,p4))点乘的结果与向量(p1,p4)与((p1,p2)X(p3,p4))点乘的结果符号相反
            if (dot1 * dot2 < 0 || dot1 * dot2 == 0)
            {
                // The same side test is repeated with the roles swapped, checking p1 and p2
                // against line p3p4 through temp6; true needs both tests to pass.
                Vector temp5 = Vector.Cross(new Vector(p1, p4), new Vector(p3, p4));
                Vector temp6 = Vector.Cross(temp5, new Vector(p3, p4));
                if (temp2.Length()==0)
                {
                    temp5 = Vector.Cross(new Vector(p2, p4), new Vector(p3, p4));
                    temp6 = Vector.Cross(temp5, new Vector(p3, p4));
                }
                Vector temp11 = new Vector(p3, p1);
                Vector temp12 = new Vector(p3, p2);
                float dot3 = Vector.Dot(temp11, temp6);
                float dot4 = Vector.Dot(temp12, temp6);
                if (dot3 * dot4 < 0 || dot3 * dot4 == 0)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Deep copy: new endpoints are built from the coordinate floats, and the point-pair
        /// constructor recomputes the length and direction.
        /// </summary>
        public static Edge Copy(Edge e)
        {
            Point3D p1 = new Point3D(e.x1, e.y1, e.z1);
            Point3D p2 = new Point3D(e.x2, e.y2, e.z2);
            Edge newe = new Edge(p1, p2);
            return newe;
        }

        /// <summary>
        /// Copies each edge in order, so the new list shares no Edge objects with the old one.
        /// </summary>
        public static List<Edge> Copy(List<Edge> e)
        {
            List<Edge> newe = new List<Edge>();
            foreach (Edge E in e)
                newe.Add(Copy(E));
            return newe;
        }

        /// <summary>
        /// Drops z from both edges and intersects their infinite lines in the xy plane, not the
        /// segments, so the point may fall outside either edge; the result has z = 0.
        /// </summary>
        public static Point3D GetIntersectedPt(Edge a, Edge b)
        {
            Point2D pa = new Point2D(a.beginPoint.x, a.beginPoint.y);
            Point2D pb = new Point2D(a.endPoint.x, a.endPoint.y);
            Point2D pc = new Point2D(b.beginPoint.x, b.beginPoint.y);
            Point2D pd = new Point2D(b.endPoint.x, b.endPoint.y);
            ParaLine2D paraa = new ParaLine2D(new Edge2D( pa, pb ));
            ParaLine2D parab = new ParaLine2D(new Edge2D(pc, pd));
            // LineIntersect throws when the projected lines are parallel or coincident, so this
            // method throws in that case too.
            Point2D p =ParaLine2D.LineIntersect(paraa, parab);

            return new Point3D(p.x, p.y, 0);
        }

        /// <summary>
        /// Concatenates copies of e1's edges followed by copies of e2's, leaving both inputs
        /// untouched.
        /// </summary>
        public static List<Edge> EListAdd(List<Edge> e1, List<Edge> e2)
        {
            List<Edge> newe = new List<Edge>();
            foreach (Edge e in e1)
            {
                var ed = e;
                newe.Add(Copy(ed));
            }
            foreach (Edge e in e2)
            {
                var ed = e;
                newe.Add(Copy(ed));
            }
            return newe;
        }

        /// <summary>
        /// Splits the edge into consecutive pieces whose lengths follow lengthList. It returns null
        /// if any length is zero or negative, or if the lengths add up to more than the edge.
        /// </summary>
        public static List<Edge> EdgeDivide(Edge edge, List<float> lengthList)
        {
            float sum = 0;
            foreach(float v in lengthList)
            {
                var vv = v;
                if(vv<=0)return null;
                sum += vv;
            }//非合法，长度均为正数，且不超过边的长度
            if (sum > edge.length) return null;
            else
            {
                List<Edge> newEdge = new List<Edge>();
                float len = edge.length;
                Point3D p1 = edge.beginPoint;
                Point3D p2 = edge.endPoint;
                Point3D ptemp = edge.beginPoint;
                float a = 0;//用来控制分割点
                // Cuts are placed after every length except the last, and the final piece runs to
                // the end point, taking whatever remains. For an edge of length 10 and lengths 3,
                // 4, 2, cuts at 3 and 7 give pieces of 3, 4 and 3. An empty list returns the whole
                // edge as one piece.
                for (var i = 0; i < lengthList.Count-1; i++)
                {
                    a += lengthList[i];
                    float x = (p2.x - p1.x) * a / len + p1.x;
                    float y = (p2.y - p1.y) * a / len + p1.y;
                    float z = (p2.z - p1.z) * a / len + p1.z;
                    Point3D p = new Point3D(x,y,z);
                    newEdge.Add(new Edge(ptemp, p ));
                    ptemp = Point3D.Copy(p);
                }
                newEdge.Add(new Edge(ptemp, p2));
                return newEdge;
            }
        }

        /// <summary>
        /// Makes count parallel copies of the edge set, spaced dis apart along vector and centred
        /// on the original position. The result holds edges.Count × count edges, grouped by
        /// position, starting with the set furthest back along vector.
        /// </summary>
        public static List<Edge> HoriExpand(List<Edge> edges,int count,float dis,Vector vector)
        {
            // A count of 1 returns the input list itself, not copies; otherwise dis must be
            // positive, and a zero, negative or NaN distance throws.
            if (count == 1) return edges;
            else if (!(dis > 0)) throw new Exception("未定义扩展距离!");
            else
            {
                List<Edge> newedges = new List<Edge>();
                List<Edge> edgetemp = new List<Edge>();
                // length is the span from the first set to the last, and the first set moves back
                // by half of it. For example, count 3 and dis 2 give a span of 4, placing the sets
                // at -2, 0 and +2 along vector.
                float length = dis * (count - 1);
                //原位置
                Vector v = Vector.Copy(vector);
                v.Normalize();
                v = -length / 2 * v;
                Point3D p1, p2;
                for(int i = 0; i < edges.Count; i++)
                {
                    p1 = Point3D.Move(edges[i].beginPoint, v, v.Length());
                    p2 = Point3D.Move(edges[i].endPoint, v, v.Length());
                    edgetemp.Add(new Edge(p1, p2));
                }
                newedges.AddRange(edgetemp);
                // v becomes a unit vector pointing along vector again, used to step each later set
                // forward.
                v = -v;
                v.Normalize();
                //其他位置
                for(int i = 1; i < count; i++)
                {
                    edgetemp = new List<Edge>();
                    // Each later set is offset by dis × i from the first set (newedges[j] with j
                    // below edges.Count), not from the previous set.
                    Vector v1 = dis * i * v;
                    for(int j = 0; j < edges.Count; j++)
                    {
                        p1 = Point3D.Move(newedges[j].beginPoint, v1, v1.Length());
                        p2 = Point3D.Move(newedges[j].endPoint, v1, v1.Length());
                        edgetemp.Add(new Edge(p1, p2));
                    }
                    newedges.AddRange(edgetemp);
                }
                return newedges;            
            }
        }

    }
}
