/*
 * Represents a 3D line segment and does the edge side of a binary space partition. Classify tests
 * an edge against the plane through a splitter's start that is perpendicular to the splitter's
 * direction. GetPartition walks a Tree of edge lists, sending pieces into the right subtree on the
 * positive side and the left subtree on the negative side until they land in Pos or Neg. Edges
 * lying in a splitter's plane are overlapped with that node's edges through Intersection and filed
 * as CoSame or CoDiff by direction, and the uncovered rest continues down the positive side via
 * Subjection. Static helpers copy, concatenate, split and replicate edge lists.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    [Serializable]
    public class Edge : BaseObject
    {
        /// <summary>
        /// These endpoint coordinates are kept alongside beginPoint and endPoint, and Classify,
        /// Subjection and Copy read these fields rather than the points, so both must describe the
        /// same segment.
        /// </summary>
        public float x1, x2;   //三维坐标
        public float y1, y2;
        public float z1, z2;
        public Point3D beginPoint;  //点1
        public Point3D endPoint;    //点2
        /// <summary>
        /// Not unit length: every constructor but the parameterless one builds it from beginPoint
        /// to endPoint, so its length matches the edge length, and Classify divides by it for that
        /// reason.
        /// </summary>
        public Vector normal;       //方向{从beginPoint指向endPoint}
        /// <summary>
        /// Set only by the constructors and never updated; the parameterless constructor leaves it
        /// 0, which makes EdgeDivide reject any list of positive lengths.
        /// </summary>
        private float length;       //边的长度
        public bool isEdge = true;

        /// <summary>
        /// length>0
        /// </summary>
        public Edge(Point3D beginPoint, Vector normal, float length)
        {
            this.beginPoint = beginPoint;
            // Only the direction of the given vector matters: begin (0,0,0), direction (0,3,0) and
            // length 2 give end (0,2,0), and the stored normal is then rebuilt from begin to end,
            // so it has length 2.
            normal = Vector.Copy(normal);
            normal.Normalize();
            this.length = length;
            endPoint = new Point3D();
            endPoint.x = beginPoint.x + length*normal.x;
            endPoint.y = beginPoint.y + length*normal.y;
            endPoint.z = beginPoint.z + length*normal.z;
            x1 = beginPoint.x;
            y1 = beginPoint.y;
            z1 = beginPoint.z;
            x2 = endPoint.x;
            y2 = endPoint.y;
            z2 = endPoint.z;
            this.normal = new Vector(beginPoint,endPoint);

        }
        /// <summary>
        /// v1 and v2 must hold at least three values, read as x, y, z.
        /// </summary>
        public Edge(float[] v1, float[] v2)
        {
            x1 = v1[0]; y1 = v1[1]; z1 = v1[2];
            x2 = v2[0]; y2 = v2[1]; z2 = v2[2];
            beginPoint = new Point3D(v1[0], v1[1], v1[2]);
            endPoint = new Point3D(v2[0], v2[1], v2[2]);
            length = Convert.ToSingle(Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2) + (z1 - z2) * (z1 - z2)));
            normal = new Vector(beginPoint, endPoint);
        }
        public Edge(Point3D p1, Point3D p2)
        {
            x1 = p1.x; y1 = p1.y; z1 = p1.z;
            x2 = p2.x; y2 = p2.y; z2 = p2.z;
            beginPoint = new Point3D(p1.x, p1.y, p1.z);
            endPoint = new Point3D(p2.x, p2.y, p2.z);
            double len=(p1.x - p2.x) * (p1.x - p2.x) + (p1.y - p2.y) * (p1.y - p2.y) + (p1.z - p2.z) * (p1.z - p2.z);
            length=Convert.ToSingle(Math.Sqrt(len));
            normal = new Vector(p1, p2);
        }
        /// <summary>
        /// Leaves all coordinates at their defaults and length at 0; GetPartition uses such edges
        /// as placeholders.
        /// </summary>
        public Edge()
        {
            this.beginPoint = new Point3D();
            this.endPoint = new Point3D();
            this.normal = new Vector();
        }
        public float Length
        {
            get
            {
                return length;
            }
        }

        /// <summary>
        /// Returns 0 when b crosses the splitter plane and fills Subpos and Subneg with its two
        /// halves, 1 when b is on the positive side with one end possibly touching, 2 on the
        /// negative side, and 3 when both ends lie on the plane; Subpos and Subneg are only
        /// replaced when the result is 0.
        /// </summary>
        public int Classify(Edge a, Edge b,ref Edge Subpos,ref Edge Subneg)
        {
            Vector A = new Vector(a.beginPoint, b.beginPoint);  //从a.beginPoint到b.beginPoint
            Vector B = new Vector(a.beginPoint, b.endPoint);    //从a.beginPoint到b.endPoint
            Vector N = Vector.Copy(a.normal);
            float len = N.Length();
            float beginSide = Vector.Dot(N, A);
            float endSide = Vector.Dot(N, B);
            // Dividing by the direction's length makes the 1e-5 tolerance a distance, while the
            // raw values are kept, so the ratio in off is unaffected by scale. Example: a from
            // (0,0,0) to (2,0,0) gives N = (2,0,0), and b from (-1,1,0) to (3,1,0) gives beginSide
            // -2 and endSide 6, a crossing split at (0,1,0).
            if (Math.Abs(beginSide / len) < 0.00001)
                beginSide = 0f;
            if (Math.Abs(endSide / len) < 0.00001)
                endSide = 0f;
            if (endSide * beginSide < 0)
            {
                // The signs differ, so off lies strictly between 0 and 1. For example, beginSide = 2
                // and endSide = -6 give off = 0.25, a quarter of the way from b's start.
                float off = beginSide / (beginSide - endSide);
                float x = b.x1 + off * (b.x2 - b.x1);
                float y = b.y1 + off * (b.y2 - b.y1);
                float z = b.z1 + off * (b.z2 - b.z1);
                Point3D p1=new Point3D(b.x1,b.y1,b.z1);
                Point3D p2 = new Point3D(b.x2, b.y2, b.z2);
                Point3D p = new Point3D(x, y, z);
                // The piece on the side where beginSide is negative goes to Subneg. Each half keeps
                // b's direction from x1 to x2.
                if(beginSide<0)
                {
                    Subneg = new Edge(p1, p);
                    Subpos = new Edge(p, p2);
                }else
                {
                    Subneg = new Edge(p, p2);
                    Subpos = new Edge(p1, p);
                }
                return 0;  //边和平面相交了
            }
            else if ((beginSide > 0 && endSide >= 0))   //边在平面前
            {
                // Past the crossing case the sides share a sign or one is zero: both non-negative
                // with at least one positive is the front, the mirror is the back, and only both
                // zero reaches the coplanar branch.
                return 1;
            }
            else if ((beginSide >= 0 && endSide > 0))
                return 1;
            else if ((beginSide <= 0 && endSide < 0))  //边在平面后 
            {
                return 2;
            }
            else if ((beginSide < 0 && endSide <= 0))
                return 2; 
            else                                 //边与平面重合
            {
                return 3;                          
            }
        }

        /// <summary>
        /// Routes E through subtree T, whose first edge in NodeData is the splitter, appending
        /// final pieces to Pos or Neg. The four lists are shared across the whole recursion and
        /// only appended to.
        /// </summary>
        public void GetPartition(Tree<List<Edge>> T, Edge E,ref List<Edge> Pos,ref List<Edge> Neg,ref List<Edge> CoSame,ref List<Edge> CoDiff)
        {
            // Placeholders that Classify replaces only when E is split.
            Edge Subpos = new Edge();
            Edge Subneg = new Edge();
            int temp = Classify(T.NodeData[0], E, ref Subpos, ref Subneg);
            if (temp == 0)
            {
                GetPosPartition(T, Subpos, ref Pos, ref Neg, ref CoSame, ref CoDiff);
                GetNegPartition(T, Subneg, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            }
            else if (temp == 1)
                GetPosPartition(T, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            else if (temp == 2)
                GetNegPartition(T, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            else
            {
                // Coplanar case: E is overlapped with every edge of the node, and since
                // Intersection adds at most one piece per call, a growth of one marks an overlap
                // to file by its direction relative to that node edge.
                List<Edge> IntersectionList = new List<Edge>();
                for (int i = 0; i < T.NodeData.Count; i++)
                {
                    int Count = IntersectionList.Count;
                    Intersection(E, T.NodeData[i], ref IntersectionList);
                    if (IntersectionList.Count - Count == 1)
                    {
                        float directionDot = Vector.Dot(new Vector(IntersectionList[IntersectionList.Count - 1].beginPoint, IntersectionList[IntersectionList.Count - 1].endPoint), new Vector(T.NodeData[i].beginPoint,T.NodeData[i].endPoint));
                        if (directionDot > 0)
                            CoSame.Add(IntersectionList[IntersectionList.Count - 1]);
                        else
                            CoDiff.Add(IntersectionList[IntersectionList.Count - 1]);
                    }
                }
                // All collected overlaps are removed from E. The uncovered pieces go down the
                // positive side, and a fully covered E records nothing more.
                List<Edge> remainder = Subjection(E, IntersectionList);//做减法
                if (remainder.Count != 0)
                {
                    for (int i = 0; i < remainder.Count; i++)
                    {
                        GetPosPartition(T, remainder[i], ref Pos, ref Neg, ref CoSame, ref CoDiff);
                    }
                    return;
                }
            }
        }

        /// <summary>
        /// A missing right subtree ends the walk on the positive side, so E is stored in Pos;
        /// GetNegPartition mirrors this with LeftTree and Neg.
        /// </summary>
        public void GetPosPartition(Tree<List<Edge>> T, Edge E, ref List<Edge> Pos, ref List<Edge> Neg, ref List<Edge> CoSame, ref List<Edge> CoDiff)
        {
            if (T.RightTree != null)
                GetPartition(T.RightTree, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            else
                Pos.Add(E);
        }
        public void GetNegPartition(Tree<List<Edge>> T, Edge E, ref List<Edge> Pos, ref List<Edge> Neg, ref List<Edge> CoSame, ref List<Edge> CoDiff)
        {
            if (T.LeftTree != null)
                GetPartition(T.LeftTree, E, ref Pos, ref Neg, ref CoSame, ref CoDiff);
            else
                Neg.Add(E);
        }

        /// <summary>
        /// Treats L and N as lying on one line and adds their overlap to A, oriented along L. Each
        /// t is the dot product of the vectors from one endpoint to the other segment's two ends,
        /// negative only when that endpoint lies strictly inside the other segment: t1 and t2 for
        /// N's ends inside L, t3 and t4 for L's ends inside N.
        /// </summary>
        public void Intersection(Edge L, Edge N, ref List<Edge> A)
        {
            float t1 = Vector.Dot(new Vector(N.beginPoint, L.beginPoint), new Vector(N.beginPoint, L.endPoint));
            float t2 = Vector.Dot(new Vector(N.endPoint, L.beginPoint), new Vector(N.endPoint, L.endPoint));
            float t3 = Vector.Dot(new Vector(L.beginPoint, N.beginPoint), new Vector(L.beginPoint, N.endPoint));
            float t4 = Vector.Dot(new Vector(L.endPoint, N.beginPoint), new Vector(L.endPoint, N.endPoint));
            //****求交*****
            if (t1 < 0 || t2 < 0 || t3 < 0 || t4 < 0)
            {
                Edge E;
                // Example: L from (0,0,0) to (4,0,0) and N from (2,0,0) to (6,0,0) give t1 = -4,
                // t2 = 12, t3 = 12, t4 = -4, so the t1 and t4 branch yields (2,0,0) to (4,0,0).
                // Segments meeting only at an endpoint give no negative t and add nothing.
                if (t1 <= 0 && t2 <= 0)
                {
                    E= new Edge(N.beginPoint, N.endPoint);
                }
                else if (t3 <= 0 && t4 <= 0)
                {
                    E= new Edge(L.beginPoint, L.endPoint);
                }
                else if (t1 < 0 && t3 < 0)
                {
                    E= new Edge(N.beginPoint, L.beginPoint);
                }
                else if (t1 < 0 && t4 < 0)
                {
                    E= new Edge(N.beginPoint, L.endPoint);
                }
                else if (t2 < 0 && t3 < 0)
                {
                    E= new Edge(N.endPoint, L.beginPoint);
                }
                else
                {
                    E= new Edge(N.endPoint, L.endPoint);
                }
                if (Vector.Dot(new Vector(E.beginPoint, E.endPoint), new Vector(L.beginPoint, L.endPoint)) > 0)
                    A.Add(E);
                else
                    A.Add(new Edge(E.endPoint, E.beginPoint));
            }
            // Identical or reversed segments make all four values 0, which the block above skips,
            // so L itself is added.
            if(t1 == 0 && t2 == 0 && t3 == 0 && t4 == 0)
                A.Add(L);
        }

        /// <summary>
        /// Returns the parts of E not covered by the pieces in A, which must lie on E without
        /// overlapping each other. Both ends of each piece are measured from E's start, sorted, and
        /// mapped back onto E between E's own endpoints, so consecutive pairs bound the gaps.
        /// Example: E from 0 to 10 on x with pieces 2 to 4 and 6 to 7 gives points 0, 2, 4, 6, 7,
        /// 10 and gaps 0-2, 4-6 and 7-10.
        /// </summary>
        private List<Edge> Subjection(Edge E, List<Edge> A)   //做减法
        {
            if (A.Count != 0)
            {
                float len = Convert.ToSingle(Math.Sqrt((E.x2 - E.x1) * (E.x2 - E.x1) + (E.y2 - E.y1) * (E.y2 - E.y1) + (E.z2 - E.z1) * (E.z2 - E.z1)));
                List<Edge> result = new List<Edge>();
                List<float> distances = new List<float>();
                List<Point3D> Point = new List<Point3D>();
                for (int i = 0; i < A.Count; i++)
                {
                    float beginDistance = Convert.ToSingle(Math.Sqrt((A[i].x1 - E.x1) * (A[i].x1 - E.x1) + (A[i].y1 - E.y1) * (A[i].y1 - E.y1) + (A[i].z1 - E.z1) * (A[i].z1 - E.z1)));
                    distances.Add(beginDistance);
                    float endDistance = Convert.ToSingle(Math.Sqrt((A[i].x2 - E.x1) * (A[i].x2 - E.x1) + (A[i].y2 - E.y1) * (A[i].y2 - E.y1) + (A[i].z2 - E.z1) * (A[i].z2 - E.z1)));
                    distances.Add(endDistance);
                }
                swap(ref distances);
                Point.Add(E.beginPoint);
                for (int i = 0; i < distances.Count; i++)
                {
                    Point3D temp = new Point3D((E.x1 + distances[i] * (E.x2 - E.x1) / len), (E.y1 + distances[i] * (E.y2 - E.y1) / len), (E.z1 + distances[i] * (E.z2 - E.z1) / len));
                    Point.Add(temp);
                }
                Point.Add(E.endPoint);
                // The point count is 2 plus twice the piece count, always even, so Point[i + 1]
                // exists. Gaps shorter than 0.0001, such as where a piece touches an end of E, are
                // dropped.
                for (int i = 0; i < Point.Count; i += 2)
                {
                    Edge temp = new Edge(Point[i], Point[i + 1]);
                    if (Vector.Dot(new Vector(temp.beginPoint, temp.endPoint), new Vector(E.beginPoint, E.endPoint)) < 0)
                        temp = new Edge(Point[i + 1], Point[i]);
                    if (temp.Length > 0.0001)
                        result.Add(temp);
                }
                return result;
            }
            else
            {
                // With nothing to subtract, E itself rather than a copy is the only remaining
                // piece.
                List<Edge> Result=new List<Edge>();
                Result.Add(E);
                return Result;
            }
        }
        /// <summary>
        /// Sorts in place in ascending order; each pass moves the largest remaining value to the
        /// end of the unsorted part.
        /// </summary>
        public void swap(ref List<float> Array)  //冒泡排序
        {
            for (int i = Array.Count; i > 0; i--)
                for (int j = 1; j < i; j++)
                {
                    if (Array[j - 1] > Array[j])
                    {
                        float t = Array[j - 1];
                        Array[j - 1] = Array[j];
                        Array[j] = t;
                    }
                }
        }
        /// <summary>
        /// Tests whether segments p1p2 and p3p4 touch or cross. v2 lies in the plane of p1, p2 and
        /// p3, perpendicular to p1p2, and the signs of p3 and p4 projected on it show which side of
        /// line p1p2 each lies on. The same test then runs with the roles swapped, and a zero
        /// product passes, so touching counts.
        /// </summary>
        public bool SegmentIntersect(Point3D p1, Point3D p2, Point3D p3, Point3D p4)
        {
            Vector v1 = Vector.Cross(new Vector(p3, p2), new Vector(p1, p2));
            Vector v2 = Vector.Cross(v1, new Vector(p1, p2));
            // A zero v2 means p3 lies on line p1p2, so p4 builds the perpendicular instead. If p4
            // is also on the line, the segments are collinear and meet when p3 or p4 lies within
            // p1p2 or p1 lies within p3p4.
            if (v2.Length() == 0)
            {
                v1 = Vector.Cross(new Vector(p4, p2), new Vector(p1, p2));
                v2 = Vector.Cross(v1, new Vector(p1, p2));
                if (v2.Length() == 0)
                    return Vector.Dot(new Vector(p3, p1), new Vector(p3, p2)) <= 0 || Vector.Dot(new Vector(p4, p1), new Vector(p4, p2)) <= 0 || Vector.Dot(new Vector(p1, p3), new Vector(p1, p4)) <= 0;
            }
            Vector t1 = new Vector(p1, p3);
            Vector t2 = new Vector(p1, p4);
            float a1 = Vector.Dot(t1, v2);
            float a2 = Vector.Dot(t2, v2);
            if (a1 * a2 < 0 || a1 * a2 == 0)
            {
                Vector v3 = Vector.Cross(new Vector(p1, p4), new Vector(p3, p4));
                Vector v4 = Vector.Cross(v3, new Vector(p3, p4));
                if (v4.Length() == 0)
                {
                    v3 = Vector.Cross(new Vector(p2, p4), new Vector(p3, p4));
                    v4 = Vector.Cross(v3, new Vector(p3, p4));
                }
                Vector t3 = new Vector(p3, p1);
                Vector t4 = new Vector(p3, p2);
                float a3 = Vector.Dot(t3, v4);
                float a4 = Vector.Dot(t4, v4);
                if (a3 * a4 < 0 || a3 * a4 == 0)
                {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Builds the copy from the x1..z2 fields, so a change made only to beginPoint or endPoint
        /// is not carried over; normal and length are recomputed.
        /// </summary>
        public static Edge Copy(Edge e)  //拷贝
        {
            Point3D p1 = new Point3D(e.x1, e.y1, e.z1);
            Point3D p2 = new Point3D(e.x2, e.y2, e.z2);
            return new Edge(p1, p2);
        }
        public static List<Edge> Copy(List<Edge> e)
        {
            List<Edge> eList = new List<Edge>();
            foreach (Edge tempE in e)
            {
                eList.Add(Edge.Copy(tempE));
            }
            return eList;
        }

        /// <summary>
        /// Drops z from both edges, intersects their xy projections through
        /// ParaLine2D.LineIntersect, and returns the result with z set to 0.
        /// </summary>
        public static Point3D GetIntersectedPt(Edge a, Edge b)
        {
            Point2D p1 = new Point2D(a.beginPoint.x, a.beginPoint.y);
            Point2D p2 = new Point2D(a.endPoint.x, a.endPoint.y);
            Point2D p3 = new Point2D(b.beginPoint.x, b.beginPoint.y);
            Point2D p4 = new Point2D(b.endPoint.x, b.endPoint.y);
            ParaLine2D line1 = new ParaLine2D(new Edge2D(p1, p2));
            ParaLine2D line2 = new ParaLine2D(new Edge2D(p3, p4));
            Point2D Pt = ParaLine2D.LineIntersect(line1, line2);
            return new Point3D(Pt.x, Pt.y, 0);
        }

        /// <summary>
        /// Returns copies of e1's edges followed by copies of e2's, leaving both inputs unchanged.
        /// </summary>
        public static List<Edge> EListAdd(List<Edge> e1, List<Edge> e2)
        {
            List<Edge> ans = new List<Edge>();
            foreach (Edge tE in e1)
            {
                Edge eE = tE;
                ans.Add(Edge.Copy(eE));
            }
            foreach (Edge eE in e2)
            {
                Edge tE = eE;
                ans.Add(Edge.Copy(tE));
            }
            return ans;
        }
        /// <summary>
        /// Cuts edge into consecutive pieces from its start, returning null if any length is not
        /// positive or their sum exceeds the stored length. The last piece always runs to the
        /// edge's end, so the last listed length only counts toward the sum check: length 10 with
        /// [3, 3, 2] gives pieces 0-3, 3-6 and 6-10. An empty list returns one piece spanning the
        /// whole edge.
        /// </summary>
        public static List<Edge> EdgeDivide(Edge edge, List<float> lengthList)
        {
            float totalLength = 0;
            foreach (float length in lengthList)
            {
                float tempLength = (float)length;
                if (tempLength <= 0) return null;
                totalLength += tempLength;
            }
            // The edge's stored length is used.
            if (totalLength > edge.length) return null;
            List<Edge> edges = new List<Edge>();
            float l = edge.length;
            Point3D b = edge.beginPoint;
            Point3D e = edge.endPoint;
            Point3D beginPt = edge.beginPoint;
            float temp_length = 0;
            for (int i = 0; i < lengthList.Count - 1; i++)
            {
                temp_length += lengthList[i];
                float x = ((e.x - b.x) * temp_length / l + b.x);
                float y = ((e.y - b.y) * temp_length / l + b.y);
                float z = ((e.z - b.z) * temp_length / l + b.z);
                Point3D endPt = new Point3D(x, y, z);
                edges.Add(new Edge(beginPt, endPt));
                // The next piece starts at a copy of this cut point.
                beginPt = Point3D.Copy(endPt);
            }
            edges.Add(new Edge(beginPt, e));
            return edges;
        }
        /// <summary>
        /// Returns count copies of the edge set spaced dis apart along vector and centred on the
        /// original positions, batch after batch; count 1 returns the input list itself. Example:
        /// count 3 and dis 2 give a span of 4, a first batch offset by -2, and the others at 0 and
        /// +2 relative to the original.
        /// </summary>
        public static List<Edge> HoriExpand(List<Edge> edges, int count, float dis, Vector vector)
        {
            if (count == 1)
                return edges;
            if (!(dis > 0))
                throw new Exception("未定义扩展距离!");
            List<Edge> ans = new List<Edge>();
            List<Edge> list = new List<Edge>();
            float totalLength = dis * (count - 1); //求出总长
            Vector tempVector = Vector.Copy(vector);
            tempVector.Normalize();
            // Half the span, pointing backwards, is the offset passed to Point3D.Move for the
            // first batch so that the set ends up centred.
            tempVector = -totalLength / 2 * tempVector;
            
            //第一步 将原集合向对象的初始位置扩展
            for (int j = 0; j < edges.Count; j++)
            {
                Point3D beginPt = Point3D.Move(edges[j].beginPoint, tempVector, tempVector.Length());
                Point3D endPt = Point3D.Move(edges[j].endPoint, tempVector, tempVector.Length());
                list.Add(new Edge(beginPt, endPt));
            }
            ans.AddRange(list);

            //改变方向 将其变成指向物体指开始复制的方向
            tempVector = -tempVector;
            tempVector.Normalize();

            //第二步 连续重复复制连续串集合
            for (int i = 1; i < count; i++)
            {
                list = new List<Edge>();
                Vector moveVector = dis * i * tempVector;
                for (int j = 0; j < edges.Count; j++)
                {
                    // The first edges.Count entries of ans are the first shifted batch, so batch i
                    // is offset from it by dis times i.
                    Point3D beginPt = Point3D.Move(ans[j].beginPoint, moveVector, moveVector.Length());
                    Point3D endPt = Point3D.Move(ans[j].endPoint, moveVector, moveVector.Length());
                    list.Add(new Edge(beginPt, endPt));
                }
                ans.AddRange(list);
            }
            return ans;
        }
    }
}
