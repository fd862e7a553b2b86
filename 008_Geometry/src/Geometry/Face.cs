using System;
using System.Collections.Generic;

namespace Geometry
{
    [Serializable]
    public class Face : BaseObject
    {
        /// <summary>
        /// Edges of the loop in order; the point-list constructor closes it with an edge from the
        /// last point back to the first, and GetPointList and GetNormalOfFace read vertices as each
        /// edge's begin point.
        /// </summary>
        public List<Edge> EdgeList;
        /// <summary>
        /// Usable only once HaveNormal is true; GetNormalOfFace stores an unnormalized cross
        /// product of two adjacent edges here, so its length depends on those edges.
        /// </summary>
        public Vector Normal;
        /// <summary>
        /// Set only by the point-and-normal constructor; no shown method reads it.
        /// </summary>
        public Point3D OrignPt;
        /// <summary>
        /// Stays empty for faces built from edges until GetPointList fills it, while Distance and
        /// LineIntersectPlane read its first element and so need at least one point.
        /// </summary>
        public List<Point3D> Point3DList;
        /// <summary>
        /// GetNormalOfFace sets it to true; ConstructTree, Negation, Intersection, Union and
        /// GetRotatedFace skip computing the normal when it is already true.
        /// </summary>
        public bool HaveNormal;//true means that has been get face and vice
        /// <summary>
        /// Written only through the area property, by IsStandard, which stores PolygonArea3D
        /// results there before comparing faces; Copy does not carry it over.
        /// </summary>
        private float Area;
        public float area 
        { 
            get {return Area; } 
            set { Area = value; } 
        }
        /// <summary>
        /// Created empty by the edge-list, default and point-list constructors; the
        /// point-and-normal constructor leaves it null, and Copy gives the copy a fresh empty list.
        /// </summary>
        public List<Face> HoleList;    //可以有多个孔洞，因此用List表示，如果为0则表示无孔洞，如果为1表示有一个孔洞
        //初始值为0，表示该面是一个环，为1外环，为2内环
        public int RingNumber;
        /// <summary>
        /// Leaves Point3DList empty and HaveNormal false. ConstructTree, Intersection and the
        /// translation and rotation methods build their results through this constructor.
        /// </summary>
        public Face(List<Edge> eList)
        {
            EdgeList = new List<Edge>();
            Normal = new Vector();
            Point3DList = new List<Point3D>();
            // Replaces the list created above with the caller's own list object, so adding or
            // replacing edges through either reference is seen by both, until Adjust(Face) assigns
            // a new list.
            EdgeList = eList;
            HaveNormal = false;
            HoleList = new List<Face>();
            
        }

        /// <summary>
        /// EdgeList and HoleList stay null and HaveNormal stays false here even though a normal is
        /// given, so methods that walk EdgeList, such as Copy, need a face built another way.
        /// </summary>
        public Face(Point3D pt, Vector _normal)
        {
            Point3DList = new List<Point3D>();
            Point3DList.Add(pt);
            OrignPt = pt;
            Normal = _normal;

        }

        /// <summary>
        /// Appends each edge's begin point without clearing the list first, so calling it on a face
        /// that already has points repeats them; GetRotatedFace calls it only when the list is
        /// empty.
        /// </summary>
        public void GetPointList()
        {
            foreach (Edge e in EdgeList)
            {
                Point3DList.Add(e.beginPoint);
            }
        }
        public Face()
        {
            EdgeList = new List<Edge>();
            Normal = new Vector();
            Point3DList = new List<Point3D>();
            HaveNormal = false;
            HoleList = new List<Face>();

        }

        /// <summary>
        /// For n points it makes n - 1 edges between consecutive points plus a closing edge from
        /// the last back to the first; points A, B, C give edges AB, BC, CA and Point3DList A, B,
        /// C. With one point the loop does nothing and the face has a single edge from that point
        /// to itself.
        /// </summary>
        public Face(List<Point3D> pList)
        {
            Point3DList = new List<Point3D>();
            EdgeList = new List<Edge>();
            for (int i = 0; i < pList.Count - 1; i++)
            {
                // New Point3D objects are made from coordinates, so these edges and the point list
                // do not share point objects with pList.
                Edge e = new Edge(new Point3D(pList[i].x, pList[i].y, pList[i].z), new Point3D(pList[i + 1].x, pList[i + 1].y, pList[i + 1].z));
                EdgeList.Add(e);
                Point3DList.Add(new Point3D(pList[i].x, pList[i].y, pList[i].z));
            }
            // The closing edge is given the caller's own Point3D objects rather than new ones
            // built from coordinates.
            Edge i_1 = new Edge(pList[pList.Count - 1], pList[0]);
            EdgeList.Add(i_1);
            Point3DList.Add(new Point3D(pList[pList.Count - 1].x, pList[pList.Count - 1].y, pList[pList.Count - 1].z));
            Normal = new Vector();
            HaveNormal = false;
            HoleList = new List<Face>();
        }

        /// <summary>
        /// The first edge becomes the node's splitter and every other edge is sorted by
        /// Edge.Classify into one list, the other list, both (split in two) or the node itself when
        /// collinear. Each non-empty list is turned into a face with the same normal and
        /// partitioned again, so the recursion ends where a side receives no edges.
        /// </summary>
        public Tree<List<Edge>> ConstructTree(Face F)
        {


            // Works on a copy, so the caller's face keeps its edges and normal; the normal
            // computed next is stored on the copy only.
            Face F1 = Copy(F);
            if (!F1.HaveNormal)
                GetNormalOfFace(ref F1);
            // A copy of the first edge is the splitter, so setting its normal does not touch
            // F1.EdgeList[0].
            Edge bea = Edge.Copy(F1.EdgeList[0]);
            Vector v = new Vector(bea);
            // The stored normal is edge direction × face normal, a vector in the face plane at
            // right angles to the edge; collinear edges get the same kind of normal below.
            bea.normal = Vector.Cross(v, F1.Normal);

            List<Edge> left = new List<Edge>();
            List<Edge> right = new List<Edge>();
            List<Edge> LeftTree = new List<Edge>();

            // The node data is the LeftTree list itself: index 0 is the splitter and collinear
            // edges are appended after it, which PointLocation relies on when it reads
            // NodeData[0].
            Tree<List<Edge>> T = new Tree<List<Edge>>(LeftTree);    //LeftTree是个越来越缩小的平面
            Face Right;   //右边的平面
            Face Left;     //左边的平面


            Edge temp1 = new Edge();
            Edge temp2 = new Edge();
            LeftTree.Add(bea);
            int result;
            // Starts at 1 because edge 0 is the splitter already placed in the node.
            for (int i = 1; i < F1.EdgeList.Count; i++)
            {
                // Every edge is compared against LeftTree[0], the splitter; temp1 and temp2
                // receive the two pieces when the result is 0.
                result = new Edge().Classify(LeftTree[0], F1.EdgeList[i], ref temp1, ref temp2);
                if (result == 0)//属于这个编辑的左右边
                {
                    left.Add(temp1);
                    right.Add(temp2);
                }
                else if (result == 1)//属于右边
                {
                    left.Add(F1.EdgeList[i]);
                }
                else if (result == 2)
                {
                    right.Add(F1.EdgeList[i]);
                }
                else//重叠
                {
                    F1.EdgeList[i].normal = Vector.Cross(new Vector(F1.EdgeList[i]), F1.Normal);
                    T.NodeData.Add(F1.EdgeList[i]);
                }
            }
            // The edges gathered in left (result 1) form the face of RightTree, and those in right
            // (result 2) the face of LeftTree; the children get F1's normal with HaveNormal true,
            // so the recursive call does not recompute it.
            if (left.Count > 0)
            {
                Right = new Face(left);
                Right.Normal = Vector.Copy(F1.Normal);
                Right.HaveNormal = true;
                T.RightTree = ConstructTree(Right);
            }
            else
                T.RightTree = null;
            // A side with no edges gets a null child, which PointLocation treats as a leaf.
            if (right.Count > 0)
            {
                Left = new Face(right);
                Left.Normal = Vector.Copy(F1.Normal);
                Left.HaveNormal = true;
                T.LeftTree = ConstructTree(Left);
            }
            else
                T.LeftTree = null;
            return T;
        }

        /// <summary>
        /// 求反面
        /// </summary>
        public Face Negation(Face f)
        {
            // Computes the normal on the caller's f if it lacks one, so the copy carries it; the
            // copy's Normal is not flipped, only its edge loop is reversed.
            if (!f.HaveNormal)
                GetNormalOfFace(ref f);
            Face F = Copy(f);
            // Edge i is written to index n - 1 - i with its endpoints swapped. For edges AB, BC,
            // CA: i = 2 puts AC at 0, i = 1 puts CB at 1 and i = 0 puts BA at 2, giving the loop
            // A→C→B→A.
            for (int i = f.EdgeList.Count - 1; i >= 0; i--)
            {
                Point3D p1 = new Point3D(f.EdgeList[i].x2, f.EdgeList[i].y2,
                    f.EdgeList[i].z2);
                Point3D p2 = new Point3D(f.EdgeList[i].x1, f.EdgeList[i].y1,
                    f.EdgeList[i].z1);
                F.EdgeList[F.EdgeList.Count - i - 1] = new Edge(p1, p2);
            }
            if (F.Point3DList.Count != 0)
            {
                List<Point3D> Lp = new List<Point3D>();
                for (int i = F.Point3DList.Count - 1; i >= 0; i--)
                    Lp.Add(new Point3D(F.Point3DList[i].x,
                        F.Point3DList[i].y, F.Point3DList[i].z));
            }
            // Adjust rebuilds the reversed edge list through FanFace before the face is returned.
            Adjust(F);
            return F;
        }

        /// <summary>
        /// 求相交，不统一法向量
        /// </summary>
        public Face Intersection(Face p, Face q)
        {
            // Both inputs are copied and adjusted, so p and q are not modified; the trees are
            // built from the adjusted copies.
            Face P = Copy(p);
            Face Q = Copy(q);
            Adjust(P);
            Adjust(Q);
            if (!P.HaveNormal)
                GetNormalOfFace(ref P);
            if (!Q.HaveNormal)
                GetNormalOfFace(ref Q);
            //P与Q的相交
            List<Edge> LE = new List<Edge>();
            // T2 cuts P's edges and T1 cuts Q's edges, so each face is partitioned by the other
            // face's tree.
            Tree<List<Edge>> T1 = ConstructTree(P);
            Tree<List<Edge>> T2 = ConstructTree(Q);
            List<Edge> PositivePart = new List<Edge>();
            List<Edge> NegativePart = new List<Edge>();
            List<Edge> PositiveClassiyUsed1 = new List<Edge>();
            List<Edge> NegativeClassiyUsed1 = new List<Edge>();
            for (int j = 0; j < P.EdgeList.Count; j++)
            {
                // The four lists are created anew for each edge so pieces from one edge do not
                // carry into the next; GetPartition fills them through ref.
                PositivePart = new List<Edge>();
                NegativePart = new List<Edge>();
                PositiveClassiyUsed1 = new List<Edge>();
                NegativeClassiyUsed1 = new List<Edge>();
                new Edge().GetPartition(T2, P.EdgeList[j], ref PositivePart, ref NegativePart,
                    ref PositiveClassiyUsed1, ref NegativeClassiyUsed1);//用T2划分P的边P.EdgeList[j]
                if (NegativePart != null) //将用T2划分得的属于T2内部的部分加到LE中
                {
                    for (int m = 0; m < NegativePart.Count; m++)
                    {
                        LE.Add(NegativePart[m]);
                    }
                }
                // Coincident pieces are taken only while P's edges are cut; the loop over Q's
                // edges below adds only the parts inside T1.
                if (PositiveClassiyUsed1 != null) //将用T2划分得的重叠部分加到LE中
                {
                    for (int m = 0; m < PositiveClassiyUsed1.Count; m++)
                        LE.Add(PositiveClassiyUsed1[m]);
                }
            }
            for (int j = 0; j < Q.EdgeList.Count; j++)
            {
                PositivePart = new List<Edge>();
                NegativePart = new List<Edge>();
                PositiveClassiyUsed1 = new List<Edge>();
                NegativeClassiyUsed1 = new List<Edge>();
                new Edge().GetPartition(T1, Q.EdgeList[j], ref PositivePart, ref NegativePart,
                    ref PositiveClassiyUsed1, ref NegativeClassiyUsed1);//用T1划分Q的边Q.EdgeList[j]
                if (NegativePart != null) //将用T1划分得的属于T1内部的部分加到LE中
                {
                    for (int m = 0; m < NegativePart.Count; m++)
                    {
                        LE.Add(NegativePart[m]);
                    }
                }
            }
            // The collected pieces become a new face that Adjust reshapes into loops; its
            // HaveNormal is false, as the edge-list constructor sets it.
            Face F = new Face(LE);
            Adjust(F);
            return F;
        }

        /// <summary>
        /// 求并
        /// </summary>
        public Face Union(Face P, Face Q)
        {
            // Uses P ∪ Q = ¬(¬P ∩ ¬Q): both faces are reversed, intersected, and the result
            // reversed again.
            Face F = Negation(Intersection(Negation(P), Negation(Q)));
            if (!P.HaveNormal)
                GetNormalOfFace(ref P);
            // The result takes P's normal with HaveNormal true, whatever orientation Intersection
            // produced.
            F.Normal = Vector.Copy(P.Normal);
            F.HaveNormal = true;
            return F;
        }

        /// <summary>
        /// 求差
        /// </summary>
        public Face Difference(Face P, Face Q)
        {
            // NQ is Q with its loop reversed but still carrying Q's normal.
            Face NQ = Negation(Q);
            // Always recomputes the normal on the caller's P, even when HaveNormal is already
            // true.
            GetNormalOfFace(ref P);
            //统一NQ法向量到P法向量方向上
            if (Vector.Dot(NQ.Normal, P.Normal) > 0)
                return Intersection(P, NQ);
            else
            {
                // Reached when NQ's normal does not point the same way as P's (dot product 0 or
                // less); NQ is reversed back to Q's winding and its normal flipped. With P's
                // normal (0, 0, 1) and Q's (0, 0, -1) the dot product is -1 and this branch is
                // taken.
                NQ = Negation(NQ);
                NQ.Normal = -1f * NQ.Normal;
                return Intersection(P, NQ);
            }
        }

        //以上函数保持P的法向量不变，最大限度保持子平面中坐标的方向关系

        /// <summary>
        /// 求异或
        /// </summary>
        public Face EXclusiveOr(Face P, Face Q)
        {
            // Computed as (P − Q) ∪ (Q − P); each Difference call recomputes the normal of its
            // first argument in place, so both P and Q get theirs.
            return Union(Difference(P, Q), Difference(Q, P));
        }

        /// <summary>
        /// 求点到面的距离
        /// </summary>
        public static float Distance(Point3D pt, Face face1)
        {
            //被确定的那个点所在的面的法向量必须已知，首先求得已知法向量所在直线的点和要求距离的点的向量
            Point3D p = Point3D.Copy(face1.Point3DList[0]);
            // Needs a non-empty Point3DList on face1 and recomputes face1's normal in place; with
            // fewer than three edges the existing Normal is used.
            face1.GetNormalOfFace(ref face1);
            // The dot product of this vector with the unnormalized normal is the distance scaled
            // by the normal's length, so the 0.0001 test below is a near-zero check and not a
            // distance value.
            Vector pt_v = new Vector(pt, p);
            //然后求得刚才的线段与已知法向量的夹角
            float dist = Vector.Dot(pt_v, face1.Normal);
            //当线段方向和法向量方向夹角接近90度时，距离为0
            if (Math.Abs(dist) < 0.0001)
                return 0.0f;
            else
            {
                // Otherwise the result is the length from pt to the point that Point3D.DtoPaceDY
                // returns for face1.
                Point3D DtP = Point3D.DtoPaceDY(pt, face1);
                Vector pt_v1 = new Vector(pt, DtP);
                return pt_v1.Length();
            }
        }

        /// <summary>
        /// 将边分成位于矢量v左侧的边和右侧的边
        /// </summary>
        /// <param name="e">原始的边</param>
        /// <param name="v">矢量</param>
        /// <returns>1 位于左侧    -1 位于右侧</returns>
        public static int Classify(Edge e, Point3D p, Vector v)
        {
            // The sign of the dot product of the vector from e's begin point to p with e's
            // direction × v gives the side; 0 is returned only when that product is exactly 0,
            // with no tolerance.
            Vector v1 = Vector.Cross(new Vector(e), v);
            float F = Vector.Dot(new Vector(e.beginPoint, p), v1);
            if (F > 0)
                return 1;
            else if (F < 0)
                return -1;
            return 0;
        }

        /// <summary>
        /// 由四个点构成的面判断点的位置
        /// </summary>
        public int Pointlocation(Point3D P1, Point3D P2, Point3D P3, Point3D P4, Point3D P)
        {
            // Builds a four-edge face, closing P4 back to P1, and returns PointLocation's 1, -1 or
            // 0 for P.
            List<Point3D> ptList = new List<Point3D>();
            ptList.Add(P1);
            ptList.Add(P2);
            ptList.Add(P3);
            ptList.Add(P4);
            Face face = new Face(ptList);
            return PointLocation(face, P);
        }

        /// <summary>
        /// 判断点与面的位置关系
        /// </summary>
        public int PointLocation(Face Face, Point3D P)
        {
            // Builds the tree from a copy and computes the normal on that copy for the side tests,
            // so Face itself is not modified.
            Face F1 = Copy(Face);
            Tree<List<Edge>> T = ConstructTree(F1);
            new Face().GetNormalOfFace(ref F1);
            return PointLocation(T, P, F1.Normal);
        }

        /// <summary>
        /// Tests P against each node's splitter with Classify: 1 goes to RightTree and -1 to
        /// LeftTree, and reaching a null child returns that sign; 0 means P is on the splitter's
        /// line.
        /// </summary>
        private int PointLocation(Tree<List<Edge>> T, Point3D P, Vector normal)
        {
            int result = Classify(T.NodeData[0], P, normal);
            if (result == 1)
            {
                if (T.RightTree != null)
                    return PointLocation(T.RightTree, P, normal);
                else
                    return 1;
            }
            else if (result == -1)
            {
                if (T.LeftTree != null)
                    return PointLocation(T.LeftTree, P, normal);
                else
                    return -1;
            }
            else
            {
                //点在分割线上，判断是否位于某条重叠边内
                for (int i = 0; i < T.NodeData.Count; i++)
                {
                    // For a P on the edge's line, the vectors to the two endpoints point opposite
                    // ways exactly when P lies between them. With endpoints (0,0,0) and (2,0,0), P
                    // = (1,0,0) gives a dot product of -1 and returns 0, while P = (3,0,0) gives 3
                    // and the search goes on.
                    Vector v1 = new Vector(P.x - T.NodeData[i].x1, P.y - T.NodeData[i].y1, P.z - T.NodeData[i].z1);
                    Vector v2 = new Vector(P.x - T.NodeData[i].x2, P.y - T.NodeData[i].y2, P.z - T.NodeData[i].z2);
                    if (Vector.Dot(v1, v2) <= 0)
                        return 0;
                }
                // P is on no edge of this node, so the search continues in RightTree first, then
                // LeftTree, and ends with 0 when the node has no children.
                if (T.RightTree != null)
                    return PointLocation(T.RightTree, P, normal);
                else if (T.LeftTree != null)
                    return PointLocation(T.LeftTree, P, normal);
                else
                    return 0;
            }
        }

        /// <summary>
        /// 求面的形心
        /// </summary>
        public static Point3D CenterPt(Face face)
        {
            // DivideFace.Triangulate fills the list with three vertices per triangle, which the
            // loop reads in steps of 3.
            List<Point3D> triangles = new List<Point3D>();
            new DivideFace().Triangulate(face, ref triangles);
            float sumX = 0f;
            float sumY = 0f;
            float sumZ = 0f;
            float totalArea = 0f;
            float cx, cy, cz;
            for (int i = 0; i < triangles.Count; i += 3)
            {
                Vector v1 = new Vector(triangles[i], triangles[i + 1]);
                Vector v2 = new Vector(triangles[i], triangles[i + 2]);
                // Half the cross product's length is the triangle's area, never negative; the
                // result is the area-weighted average of the triangle centroids.
                float triArea = Vector.Cross(v1, v2).Length() / 2f;
                totalArea += triArea;
                cx = (triangles[i].x + triangles[i + 1].x + triangles[i + 2].x) / 3f;
                cy = (triangles[i].y + triangles[i + 1].y + triangles[i + 2].y) / 3f;
                cz = (triangles[i].z + triangles[i + 1].z + triangles[i + 2].z) / 3f;
                sumX += cx * triArea;
                sumY += cy * triArea;
                sumZ += cz * triArea;
            }
            // Triangles (0,0,0),(2,0,0),(0,2,0) and (2,0,0),(2,2,0),(0,2,0) each have area 2 and
            // centroids (2/3,2/3,0) and (4/3,4/3,0), so x = (2·2/3 + 2·4/3)/4 = 1 and the result
            // is (1,1,0). With no triangles totalArea stays 0 and the divisions give NaN.
            cx = sumX / totalArea;
            cy = sumY / totalArea;
            cz = sumZ / totalArea;
            return new Point3D(cx, cy, cz);
        }

        /// <summary>
        /// 求平面F的法向量
        /// </summary>
        /// <param name="F"></param>
        public void GetNormalOfFace(ref Face F)
        {
            // Faces with no edge list (made from a point and a normal) or fewer than 3 edges leave
            // Normal and HaveNormal unchanged.
            if (F.EdgeList == null || F.EdgeList.Count < 3)
                return;
            else
            {
                // F1 is a copy, so DealFacewithHole works without touching F's edges; its HoleList
                // then holds the loops of the face.
                Face F1 = new Face();
                F1 = Copy(F);
                DealFacewithHole dfh = new DealFacewithHole();
                dfh.GetHole(F1);
                // A single loop is used directly; otherwise the loop with the largest absolute
                // area is used.
                if (dfh.HoleList.Count == 1)//如果该多边形无孔洞
                {
                    // The loop's signed area sets the orientation that a corner must agree with.
                    float area = PolygonArea3D(dfh.HoleList[0]);
                    for (int i = 0; i < dfh.HoleList[0].EdgeList.Count; i++)
                    {
                        List<Point3D> PT_List = new List<Point3D>();
                        PT_List.Add(dfh.HoleList[0].EdgeList[i].beginPoint);
                        // Indices wrap around, so with four edges i = 3 uses the begin points of
                        // edges 3, 0 and 1.
                        PT_List.Add(dfh.HoleList[0].EdgeList[(i + 1) % dfh.HoleList[0].EdgeList.Count].beginPoint);
                        PT_List.Add(dfh.HoleList[0].EdgeList[(i + 2) % dfh.HoleList[0].EdgeList.Count].beginPoint);
                        //根据平面的点列和投影面积求平面法向量，方法是遍历多边形所有非共线的三点求出法向量，再与计算面积乘积方向为正的
                        //计算平面点列中所有非共线三点构成的面积
                        if (Vector.Cross(new Vector(PT_List[0], PT_List[1]),
                            new Vector(PT_List[1], PT_List[2])).Length() < 0.0001)
                        {
                            // A corner whose two sides are nearly collinear (cross product length
                            // under 0.0001) gives no usable direction and is skipped.
                            continue;
                        }
                        // The first corner whose signed area has the same sign as the whole loop
                        // is taken, and the normal is the cross product of its two edges, not
                        // normalized.
                        if (PolygonArea3D(PT_List) * area > 0)
                        {
                            Vector v1 = new Vector(dfh.HoleList[0].EdgeList[i].beginPoint, dfh.HoleList[0].EdgeList[i].endPoint);
                            Vector v2 = new Vector(dfh.HoleList[0].EdgeList[(i + 1) % dfh.HoleList[0].EdgeList.Count].beginPoint,
                                dfh.HoleList[0].EdgeList[(i + 1) % dfh.HoleList[0].EdgeList.Count].endPoint);
                            F1.Normal = Vector.Cross(v1, v2);
                            break;
                        }
                    }
                }
                else//有孔洞
                {
                    Face tempface = new Face();
                    tempface = Copy(dfh.HoleList[0]);
                    float area = Math.Abs(PolygonArea3D(tempface));
                    for (int i = 1; i < dfh.HoleList.Count; i++)
                    {

                        if (Math.Abs(PolygonArea3D(dfh.HoleList[i])) > area)
                        {
                            // Only a reference is taken; the loop is read and not changed.
                            tempface = dfh.HoleList[i];
                            area = Math.Abs(PolygonArea3D(tempface));
                        }
                    }
                     // The search above compared absolute values; the signed area is needed again
                     // for the sign test below.
                     area = PolygonArea3D(tempface);
                    for (int i = 0; i < tempface.EdgeList.Count; i++)
                    {
                        List<Point3D> PT_List = new List<Point3D>();
                        PT_List.Add(tempface.EdgeList[i].beginPoint);
                        PT_List.Add(tempface.EdgeList[(i + 1) % tempface.EdgeList.Count].beginPoint);
                        PT_List.Add(tempface.EdgeList[(i + 2) % tempface.EdgeList.Count].beginPoint);
                        //根据平面的点列和投影面积求平面法向量，方法是遍历多边形所有非共线的三点求出法向量，再与计算面积乘积方向为正的
                        //计算平面点列中所有非共线三点构成的面积
                        if (Vector.Cross(new Vector(PT_List[0], PT_List[1]),
                            new Vector(PT_List[1], PT_List[2])).Length() < 0.0001)
                        {
                            continue;
                        }
                        if (PolygonArea3D(PT_List) * area > 0)
                        {
                            Vector v1 = new Vector(tempface.EdgeList[i].beginPoint, tempface.EdgeList[i].endPoint);
                            Vector v2 = new Vector(tempface.EdgeList[(i + 1) % tempface.EdgeList.Count].beginPoint,
                                tempface.EdgeList[(i + 1) % tempface.EdgeList.Count].endPoint);
                            F1.Normal = Vector.Cross(v1, v2);
                            break;
                        }
                    }
                }
                // If no corner passed the tests, F1.Normal is still the value copied from F, so F
                // keeps its old Normal while HaveNormal is set to true.
                F.Normal = F1.Normal;
                F.HaveNormal = true;
            }
        }

        /// <summary>
        /// 求面的面积（含孔洞的各环面积之和）
        /// </summary>
        public float PolygonArea3D(Face F)
        {
            // Sums the signed area of each loop found by DealFacewithHole, so a loop whose area
            // has the opposite sign reduces the total.
            Face F1 = Copy(F);
            DealFacewithHole dfh = new DealFacewithHole();
            dfh.GetHole(F1);
            float total = 0f;
            for (int i = 0; i < dfh.HoleList.Count; i++)
            {
                List<Point3D> ptList = new List<Point3D>();
                for (int j = 0; j < dfh.HoleList[i].EdgeList.Count; j++)
                    ptList.Add(Point3D.Copy(dfh.HoleList[i].EdgeList[j].beginPoint));
                total += PolygonArea3D(ptList);
            }
            return total;
        }

        /// <summary>
        /// 求点列在XY平面上投影的有向面积
        /// </summary>
        private static double PolygonArea2D(List<Point3D> points)
        {
            // Shoelace formula on x and y, positive when the loop runs counterclockwise seen from
            // +z. For (0,0),(1,0),(1,1),(0,1) the terms are 0, 1, 1 and 0, giving 2 / 2 = 1.
            double result = 0;
            int count = points.Count;
            int next;
            for (int i = 0; i < count; i++)
            {
                next = (i + 1) % count;
                result += points[i].x * points[next].y;
                result -= points[i].y * points[next].x;
            }
            result /= 2;
            return result;
        }

        private float PolygonArea(List<Point3D> ptList)
        {
            float result = 0f;
            int count = ptList.Count;
            Vector normal = Vector.GetNormal(ptList[0], ptList[1], ptList[2]);
            float sign = 1f;
            if (Math.Abs(normal.x) > Math.Abs(normal.y) && Math.Abs(normal.x) > Math.Abs(normal.z))
            {
                if (normal.x < 0)
                    sign = -1f;
            }
            else if (Math.Abs(normal.x) > Math.Abs(normal.y) && Math.Abs(normal.y) > Math.Abs(normal.z))
            {
                if (normal.y < 0)
                    sign = -1f;
            }
            else
            {
                if (normal.z < 0)
                    sign = -1f;
            }
            normal.Normalize();
            Vector sum = new Vector(0f, 0f, 0f);
            int next;
            for (int i = 0; i < count; i++)
            {
                next = (i + 1) % count;
                sum += Vector.Cross(new Vector(new Point3D(0f, 0f, 0f), ptList[i]), new Vector(new Point3D(0f, 0f, 0f), ptList[next]));
            }
            result = Vector.Dot(normal, sum);
            result = sign * 0.5f * result;
            return result;
        }

        /// <summary>
        /// 求点列在YZ平面(axis为0)或ZX平面上投影的有向面积
        /// </summary>
        private static double PolygonArea2D(List<Point3D> points, int axis)
        {
            // Axis 0 uses (y, z) and any other value uses (z, x); in both orders the first axis ×
            // the second gives the dropped axis (y × z = x, z × x = y), so a positive result means
            // counterclockwise seen from that axis's positive end.
            double result = 0;
            int count = points.Count;
            int next;
            for (int i = 0; i < count; i++)
            {
                next = (i + 1) % count;
                if (axis == 0)
                {
                    result += points[i].y * points[next].z;
                    result -= points[i].z * points[next].y;
                }
                else
                {
                    result += points[i].z * points[next].x;
                    result -= points[i].x * points[next].z;
                }
            }
            result /= 2;
            return result;
        }

        /// <summary>
        /// 求空间点列构成的多边形的有向面积
        /// </summary>
        public float PolygonArea3D(List<Point3D> PTList)
        {
            // Works on a copy, so the caller's list is not shortened when Adjust removes repeated
            // or collinear points; at least three points are needed.
            List<Point3D> ptList = Point3D.Copy(PTList);
            Adjust(ptList);
            float result = 0f;
            int count = ptList.Count;
            // The normal of the first three points, normalized, fixes the direction along which
            // the vector area is measured.
            Vector normal = Vector.GetNormal(ptList[0], ptList[1], ptList[2]);
            normal.Normalize();
            Vector sum = new Vector(0f, 0f, 0f);
            int next;
            // The sum of cross products of consecutive position vectors is twice the polygon's
            // vector area, so half its dot product with the unit normal gives the area's size.
            for (int i = 0; i < count; i++)
            {
                next = (i + 1) % count;
                Vector cross = Vector.Cross(new Vector(new Point3D(0f, 0f, 0f), ptList[i]), new Vector(new Point3D(0f, 0f, 0f), ptList[next]));
                sum += cross;
            }
            result = Vector.Dot(normal, sum);
            result = 0.5f * result;
            // The sign is then made positive for ConvexPoint and negative for ConcavePoint: a
            // counterclockwise unit square in the XY plane gives +1, and the same square in
            // reverse order gives -1.
            if (result < 0 && GetVertexType(ptList) == VertexType.ConvexPoint)
                result = -result;
            else if (result > 0 && GetVertexType(ptList) == VertexType.ConcavePoint)
                result = -result;
            return result;
        }

        /// <summary>
        /// 根据投影面积判断点列的凹凸类型
        /// </summary>
        public VertexType GetVertexType(List<Point3D> ptList)
        {
            // The projection drops the axis where the normal of the first three points is largest,
            // so the projected loop is not flattened; ties fall to the XY projection. For a normal
            // of (0.6, 0.8, 0), y is largest and the ZX projection is used.
            Vector normal = Vector.GetNormal(ptList[0], ptList[1], ptList[2]);
            normal.Normalize();
            // A negative projected area gives ConcavePoint and anything else, zero included,
            // ConvexPoint.
            VertexType type = VertexType.ConvexPoint;
            if (Math.Abs(normal.x) - Math.Abs(normal.y) > 0 && Math.Abs(normal.x) - Math.Abs(normal.z) > 0)
            {
                if (PolygonArea2D(ptList, 0) < 0)
                    type = VertexType.ConcavePoint;
            }
            else if (Math.Abs(normal.y) - Math.Abs(normal.x) > 0 && Math.Abs(normal.y) - Math.Abs(normal.z) > 0)
            {
                if (PolygonArea2D(ptList, 1) < 0)
                    type = VertexType.ConcavePoint;
            }
            else
            {
                if (PolygonArea2D(ptList) < 0)
                    type = VertexType.ConcavePoint;
            }
            return type;
        }

        /// <summary>
        /// 复制平面
        /// </summary>
        /// <param name="face"></param>
        /// <returns></returns>
        public static Face Copy(Face face)
        {
            // Edges and points are rebuilt from coordinates, Normal goes through Vector.Copy and
            // HaveNormal is carried over; HoleList is a fresh empty list and RingNumber, area and
            // OrignPt keep their defaults. The source's EdgeList and Point3DList must not be null.
            Face F = new Face();
            for (int i = 0; i < face.EdgeList.Count; i++)
            {
                Point3D p1 = new Point3D(face.EdgeList[i].x1, face.EdgeList[i].y1,
                    face.EdgeList[i].z1);
                Point3D p2 = new Point3D(face.EdgeList[i].x2, face.EdgeList[i].y2,
                    face.EdgeList[i].z2);
                F.EdgeList.Add(new Edge(p1, p2));
            }
            F.Normal = Vector.Copy(face.Normal);
            for (int i = 0; i < face.Point3DList.Count; i++)
                F.Point3DList.Add(new Point3D(face.Point3DList[i].x,
                        face.Point3DList[i].y, face.Point3DList[i].z));
            F.HaveNormal = face.HaveNormal;
            return F;
        }

        /// <summary>
        /// 复制多个面
        /// </summary>
        /// <param name="List_F"></param>
        /// <returns></returns>
        public static List<Face> Copy(List<Face> List_F)
        {
            // Each face goes through Copy(Face), so the result shares no Edge objects with the
            // input.
            List<Face> FL = new List<Face>();
            foreach (Face pf in List_F)
            {
                FL.Add(Copy(pf));
            }
            return FL;
        }

        /// <summary>
        /// 复制面并移动
        /// </summary>
        /// <param name="face"></param>
        /// <param name="v"></param>
        /// <returns></returns>
        public static Face CopyAndMove(Face face, Vector v)
        {
            // The moved face is built by the edge-list constructor, so it has an empty Point3DList
            // and HaveNormal false whatever the source had.
            Face F = Copy(face);
            F = new Face().PingYi(F, v);
            return F;
        }

        /// <summary>
        /// 平移面
        /// </summary>
        public Face PingYi(Face f, Vector V)
        {
            // Adds V to both endpoints of every edge and builds a new face; f itself is unchanged.
            List<Edge> LE = new List<Edge>();
            for (int i = 0; i < f.EdgeList.Count; i++)
            {
                Point3D p1 = f.EdgeList[i].beginPoint + V;
                Point3D p2 = f.EdgeList[i].endPoint + V;
                LE.Add(new Edge(p1, p2));
            }
            return new Face(LE);
        }

        /// <summary>
        /// 平移面
        /// </summary>
        public Face PingYi(Face f, Point3D V)
        {
            // Same as the Vector overload, but the endpoints are offset by a Point3D.
            List<Edge> LE = new List<Edge>();
            for (int i = 0; i < f.EdgeList.Count; i++)
            {
                Point3D p1 = f.EdgeList[i].beginPoint + V;
                Point3D p2 = f.EdgeList[i].endPoint + V;
                LE.Add(new Edge(p1, p2));
            }
            return new Face(LE);
        }

        /// <summary>
        /// 使得多边形中无重合点，无重合的边(对于显示来说错误)
        /// </summary>
        /// <param name="Lp"></param>
        public static void Adjust(List<Point3D> Lp)
        {
            // Stops as soon as three points remain, so a triangle is never reduced further.
            for (int i = 0; i < Lp.Count; i++)
            {
                if (Lp.Count <= 3)
                    return;
                Point3D BIG = Point3D.Copy(Lp[i]);
                Point3D MID = Point3D.Copy(Lp[(i + 1) % Lp.Count]);
                Point3D SMA = Point3D.Copy(Lp[(i + 2) % Lp.Count]);
                // When a point nearly coincides with a neighbour, the middle point is removed and
                // i is stepped back so the same start point is checked again with its new
                // neighbours.
                if (Point3D.Distance(BIG, MID) < 0.0001
                    || Point3D.Distance(MID, SMA) < 0.0001)
                {
                    Lp.Remove(Lp[(i + 1) % Lp.Count]);
                    i--;
                    continue;
                }
                Vector v1 = new Vector(BIG, MID);
                Vector v2 = new Vector(BIG, SMA);
                // a is the distance of MID from the line BIG–SMA (parallelogram area over base).
                // For (0,0,0),(1,0,0),(2,0,0),(2,1,0),(0,1,0), i = 0 gives a = 0 and (1,0,0) is
                // removed; the retry has MID (2,0,0) and SMA (2,1,0), giving a = 2/√5 ≈ 0.89, so
                // four points remain.
                float a = Vector.Cross(v1, v2).Length() / (float)v2.Length();
                if (a < 0.0001)//判断三点是否共线
                {
                    Lp.Remove(Lp[(i + 1) % Lp.Count]);
                    i--;
                    continue;
                }
                else
                    continue;
            }
        }

        /// <summary>
        /// 判断多个面是否是标准形
        /// </summary>
        /// <param name="ListFaceIn"></param>
        /// <param name="ListFaceOut"></param>
        /// <returns></returns>
        public bool IsStandard(List<Face> ListFaceIn, ref List<Face> ListFaceOut)
        {
            // A single face counts as standard and is returned as a copy.
            if (ListFaceIn.Count == 1)
            {
                ListFaceOut = Copy(ListFaceIn);
                return true;
            }
            foreach (Face F in ListFaceIn)
            {
                // Stores each face's signed area on the input faces themselves through the area
                // property.
                F.area = PolygonArea3D(F);
            }
            int FaceIndex = 0;
            float LargestArea = 0;
            // The strict comparison keeps the first face with the largest absolute area, and index
            // 0 when all areas are 0. An empty list makes the later ListFaceIn[FaceIndex] access
            // throw.
            for (int i = 0; i < ListFaceIn.Count; i++)
            {
                if (Math.Abs(ListFaceIn[i].area) > LargestArea)
                {
                    FaceIndex = i;
                    LargestArea = Math.Abs(ListFaceIn[i].area);
                }
            }    // 找到绝对面积最大的那个面，并记录下索引
            for (int i = 0; i < ListFaceIn.Count; i++)
            {
                if (i == FaceIndex)
                    continue;//对面本身：

                foreach (Edge e in ListFaceIn[i].EdgeList)
                {
                    // Every begin point of every other face must get -1 from PointLocation against
                    // the largest face; any other result returns false with ListFaceOut left as it
                    // was.
                    if (PointLocation(ListFaceIn[FaceIndex], e.beginPoint) == -1)
                        continue;
                    else
                        return false;
                }
            }
            ListFaceOut = new List<Face>();
            ListFaceOut.Add(Copy(ListFaceIn[FaceIndex]));
            for (int i = 0; i < ListFaceIn.Count; i++)
            {
                if (i == FaceIndex)
                    continue;
                // Faces whose signed area has the opposite sign to the largest face are reversed;
                // the rest, including those with area 0, are added as the same objects, not
                // copies.
                if (ListFaceIn[FaceIndex].area * ListFaceIn[i].area < 0)
                    ListFaceOut.Add(NegationForTemp(ListFaceIn[i]));
                else
                    ListFaceOut.Add(ListFaceIn[i]);
            }
            return true;
        }

        /// <summary>
        /// Reverses the loop like Negation but without computing a normal first, so f's Normal and
        /// HaveNormal are neither changed nor used.
        /// </summary>
        private Face NegationForTemp(Face f)
        {
            Face F = Copy(f);
            for (int i = f.EdgeList.Count - 1; i >= 0; i--)
            {
                Point3D p1 = new Point3D(f.EdgeList[i].x2, f.EdgeList[i].y2,
                    f.EdgeList[i].z2);
                Point3D p2 = new Point3D(f.EdgeList[i].x1, f.EdgeList[i].y1,
                    f.EdgeList[i].z1);
                F.EdgeList[F.EdgeList.Count - i - 1] = new Edge(p1, p2);
            }
            if (F.Point3DList.Count != 0)
            {
                List<Point3D> Lp = new List<Point3D>();
                for (int i = F.Point3DList.Count - 1; i >= 0; i--)
                    Lp.Add(new Point3D(F.Point3DList[i].x,
                        F.Point3DList[i].y, F.Point3DList[i].z));
            }
            Adjust(F);
            return F;
        }

        /// <summary>
        /// 使得平面中无共线边(防止CSG运算失败)
        /// </summary>
        /// <param name="f"></param>
        public static void Adjust(Face f)
        {
            // Rebuilds the edge list from the loops that FanFace produces. Other fields are left
            // as they are. A single splitting edge (see Volume.SplitPolygon) is no loop and stays.
            if (f.EdgeList.Count < 2)
                return;
            // FanFace splits f into the loops in its FaceList, whose edges are joined here in
            // order.
            FanFace FF = new FanFace(f);
            List<Edge> LE = new List<Edge>();
            for (int i = 0; i < FF.FaceList.Count; i++)
            {
                for (int j = 0; j < FF.FaceList[i].EdgeList.Count; j++)
                    LE.Add(FF.FaceList[i].EdgeList[j]);
            }
            // The new list replaces the reference, so a list shared with the caller of
            // Face(List<Edge>) no longer follows f's edges.
            f.EdgeList = LE;
        }

        #region 旋转函数相关
        //-------------------------------
        /// <summary>
        /// 将面旋转到给定边向量所指的方向
        /// </summary>
        public static void FaceVerticalEdge(Vector edgeVector, ref Face face)
        {
            // face is replaced by the returned face; when no rotation is needed that is the same
            // object.
            face = GetRotatedFace(edgeVector, face);
        }
        //-------------------------------
        /// <summary>
        /// 通过构件的两个尽端的边旋转,调用了同一面上两条边的方式来构成空间面的封装函数
        /// </summary>
        public static void FaceAndTwoEdge(ref Face face, Edge edge1, Edge edge2)
        {
            // The target direction is built from edge1's reversed normal and edge2's normal, both
            // normalized.
            Vector vector1 = -edge1.normal;
            Vector vector2 = edge2.normal;
            vector1.Normalize();
            vector2.Normalize();
            Vector normal = Vector.Cross(vector1, vector2);
            normal.Normalize();
            // Parallel normals give a zero cross product, and the face is then turned to vector2.
            if (normal == new Vector(0, 0, 0))//表示两个面不存在，向量的方向相反，任意去一个方向
            {
                face = GetRotatedFace(vector2, face);
            }
            else
            {
                Vector DirectionVector = vector1 + vector2;//计算两条边法向量的矢量和
                DirectionVector.Normalize();//单位化
                // The target is perpendicular to the bisector of the two vectors and lies in their
                // plane. With vector1 (1,0,0) and vector2 (0,1,0), normal is (0,0,1), the bisector
                // (0.707,0.707,0), and the target (-0.707,0.707,0).
                normal = Vector.Cross(normal, DirectionVector);//面的法向量再次规格化
                face = GetRotatedFace(normal, face);
            }
        }
        //-------------------------------
        /// <summary>
        /// 通过向量计算旋转平面
        /// 使面的法向量旋转到给定向量的方向
        /// </summary>
        private static Face GetRotatedFace(Vector vector1, Face face1)
        {
            // A target that is still zero after normalizing stops the rotation with an exception.
            vector1.Normalize();
            if (vector1.x == 0 && vector1.y == 0 && vector1.z == 0)
                throw new Exception("有构件未定义长度，或是划分过小，请检查！");
            List<Edge> edgelist1 = face1.EdgeList;
            List<Edge> edgelist = new List<Edge>();
            Face face = Copy(face1);
            // The point list and normal are filled on the copy, so face1 is not changed here.
            if (face.Point3DList.Count == 0)
                face.GetPointList();
            if (!face.HaveNormal)
            {
                Face F1 = new Face();
                F1.GetNormalOfFace(ref face);
            }
            // The rotation axis is face normal × target, and the angle comes from
            // Vector.AngleOfTwoVectors between the two.
            Vector v3 = Vector.Cross(face.Normal, vector1);
            v3.Normalize();
            float thea = Vector.AngleOfTwoVectors(face.Normal, vector1);
            // Parallel or opposite normals give a zero axis, and face1 itself is returned
            // unrotated.
            if (v3 == new Vector(0, 0, 0))
                return face1;
            else
            {
                // Rotates face1's own edge endpoints into new edges and builds a new face from
                // them, with HaveNormal false and an empty Point3DList.
                for (int i = 0; i < edgelist1.Count; i++)
                {
                    Point3D pt1 = Point3D.GetRotatedPt(thea, v3, edgelist1[i].beginPoint);
                    Point3D pt2 = Point3D.GetRotatedPt(thea, v3, edgelist1[i].endPoint);
                    edgelist.Add(new Edge(pt1, pt2));
                }
                return new Face(edgelist);
            }
        }
        //-------------------------------
        //在CSG中加载节点时需要一个函数使得Face进行旋转，返回一个新的Face，面积保持不变
        public static Face GetRotatedFace(Vector vector_begin,Vector vector_end, Face face1)
        {
            vector_begin.Normalize();
            vector_end.Normalize();
            // The rotation axis is begin × end, and the face is turned by the angle between the
            // two directions.
            Vector a = Vector.Cross(vector_begin, vector_end);
            // For example, with begin (0,0,1) the z test fails and the axis becomes (0,0,1) ×
            // (1,0,0) = (0,1,0).
            if (Math.Abs(a.y) < 0.0001 && Math.Abs(a.z) < 0.0001 && Math.Abs(a.x) < 0.0001)//当两向量共线时，叉积为0
            {
                // When the directions are collinear, an axis perpendicular to them is chosen. For opposite
                // vectors the rotation is 180° about that axis, before it is normalized.
                if (Math.Abs(vector_begin.z) < 0.0001)
                    a.z = 0.5f;
                else
                    a = Vector.Cross(vector_begin, new Vector(1f, 0f, 0f));
            }
            a.Normalize();
            float thea = Vector.AngleOfTwoVectors(vector_begin, vector_end);
            // face1's edges are read but not changed; the rotated endpoints go into new edges and
            // a new face.
            List<Edge> LF_in = face1.EdgeList;
            List<Edge> LF_out = new List<Edge>();
            for (int i = 0; i < LF_in.Count; i++)
            {
                Point3D pt1 = Point3D.GetRotatedPt(thea, a, LF_in[i].beginPoint);
                Point3D pt2 = Point3D.GetRotatedPt(thea, a, LF_in[i].endPoint);
                LF_out.Add(new Edge(pt1, pt2));
            }
            return new Face(LF_out);
        }
        //-------------------------------
        #endregion

        /// <summary>
        /// 判断面与线是否相交，并返回交点
        /// </summary>
        /// <param name="line"></param>
        /// <param name="face"></param>
        /// <param name="intersection"></param>
        /// <returns></returns>
        public static bool LineIntersectPlane(Edge line, Face face, ref Point3D intersection)
        {
            // The plane is n·x + c = 0 through the first point of face.Point3DList, so the face
            // needs a point list and a set Normal.
            float c = -Vector.Dot(face.Point3DList[0], face.Normal);
            float a;
            Point3D vec = new Point3D();
            vec =line.endPoint - line.beginPoint;
            // b is the change of n·x along the whole segment; near 0 the segment is parallel to
            // the plane.
            float b = Vector.Dot(vec, face.Normal);
            // The 0.0001 tolerance is applied to unnormalized values, so it scales with the
            // lengths of the normal and the segment.
            if (Math.Abs(b) < 0.0001)//平面与线平行或位于平面内
            {
                // A line lying in the plane is accepted with a = 0, and no division by b is
                // done.
                if (Math.Abs(Vector.Dot(line.beginPoint,face.Normal)+c)<0.0001)
                {
                    a=0;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // a is the segment parameter at the crossing, 0 at beginPoint and 1 at endPoint.
                // For the plane z = 0 with normal (0,0,1) and the segment (0,0,-1) to (0,0,3), b =
                // 4 and a = 1/4, giving the point (0,0,0).
                a = -(Vector.Dot(line.beginPoint, face.Normal) + c);
                a /= b;
            }
            // A crossing outside the segment returns false, and intersection is not written.
            if (a > 1 || a < 0)
            {
                return false;
            }
            // The point is offset along the segment direction.
            intersection = line.beginPoint + a * new Vector(line.beginPoint, line.endPoint);
            return true;
        }

    }
}
