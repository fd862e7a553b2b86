/*
 * Triangulates planar 3D faces that may contain holes, appending each triangle's three vertices in
 * sequence to a caller's list. The public Triangulate(Face, ...) copies the face, expands it
 * through FanFace, and passes each resulting face to DivideFaceWithHole. That method joins one
 * hole at a time to the outer ring with a pair of bridge edges, emitting a quadrilateral per
 * bridge. Each hole-free face is turned into a vertex list by GetPointList and cut recursively
 * along diagonals accepted by IsDiagonal, which relies on SegmentIntersect and SegmentInCone.
 * SegmentInCone writes the faceType field that Kross reads.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    [Serializable()]
    public class DivideFace
    {
        //xOy平面的多边形faceType为0，xOz平面的多边形faceType为1,yOz平面的多边形faceType为2；
        public Vector normal; //此面的法线;
        public VertexType vType = VertexType.ErrorPoint;//默认为错误点
        /// <summary>
        /// faceType picks the coordinate pair Kross projects onto. SegmentInCone overwrites it, so
        /// its value carries over between calls on the same instance.
        /// </summary>
        public int faceType = 2;

        #region "构造函数"
        public DivideFace()
        {

        }

        public DivideFace(VertexType vertexType, Vector nml)//构造函数
        {
            normal = nml;
            vType = vertexType;
        }

        #endregion

        #region//面之间内外性的判断
        /// <summary>
        /// Returns the 2D cross product of U and V projected onto (z,x) for faceType 2, (y,z) for 1
        /// and (x,y) otherwise. Its sign tells which way V turns from U.
        /// </summary>
        float Kross(Point3D U, Point3D V)
        {
            if (faceType == 2)
                return U.z * V.x - U.x * V.z;
            else if (faceType == 1)
                return U.y * V.z - U.z * V.y;
            else
                return U.x * V.y - U.y * V.x;

        }
        #endregion

        #region//弦是否在锥内。i0,i1为弦端点下标，v0,v1为端点，VM,VP为v0的查分顶点，VU,VV为v1的查分顶点
        bool SegmentInCone(List<Point3D> vList, int i0, int i1, Point3D V0, Point3D V1, Point3D VM, Point3D VP, Point3D VU, Point3D VV)
        {
            List<Point3D> newVList = Point3D.Copy(vList);


            Point3D c_V0ppV1 = V1 - V0;
            Point3D c_V0ppVM = VM - V0;
            Point3D c_V0ppVP = VP - V0;
            Point3D c_V1ppVU = VU - V1;
            Point3D c_V1ppVV = VV - V1;

            //根据法线分量更正面类型
            float s0 = Vector.GetNormal(V0, V1, VM).z;

            float s = Vector.GetNormal(V0, V1, VM).x;
            if (s0 == 0 && s != 0)
                faceType = 1;
            else if (s == 0 && s0 != 0)
                faceType = 0;

            //对特殊边情况进行判断        
            if (CheckPd(V0, V1, V0, VM) || CheckPd(V0, V1, V0, VP) || CheckPd(V0, V1, V0, VU) || CheckPd(V0, V1, V0, VV))
            {
                return false;
            }

            //求出面积
            float SArea = System.Math.Abs(new Face().PolygonArea3D(newVList)); ;//点集所在面积


            //生成子多边形
            List<Point3D> sonPointArr1 = new List<Point3D>();
            List<Point3D> sonPointArr2 = new List<Point3D>();


            // The chord splits the ring into vertices i0..i1 and the vertices up to i0 plus those
            // from i1 on; both parts keep i0 and i1. For six vertices with i0=1 and i1=4, these
            // are 1,2,3,4 and 0,1,4,5. The chord is then rejected if either part's absolute area
            // exceeds the whole; equal areas pass.
            int m = 0;
            for (; m < newVList.Count; m++)
            {
                if ((m > i0 || m == i0) && (m < i1 || m == i1))
                    sonPointArr1.Add(new Point3D(newVList[m].x, newVList[m].y, newVList[m].z));
                if ((m < i0 || m == i0) || (m > i1 || m == i1))
                    sonPointArr2.Add(new Point3D(newVList[m].x, newVList[m].y, newVList[m].z));
            }

            //求子多边形面积   
            Face tem = new Face();

            float sonSArea1 = System.Math.Abs(tem.PolygonArea3D(sonPointArr1));
            float sonSArea2 = System.Math.Abs(tem.PolygonArea3D(sonPointArr2));

            //子多边形面积不能超过原面积
            if (sonSArea1 > SArea || sonSArea2 > SArea)
                return false;

            return true;
        }
        #endregion

        //判断是否共线共点，用向量法
        #region//判断是否共线共点

        bool CheckPd(Point3D p0, Point3D p1, Point3D p2, Point3D p3)
        {
            // Returns true only when p2→p3 points the same way as p0→p1 after normalising, and p2
            // and p3 both lie strictly between p0 and p1. This is judged by x, or by y when p0 and
            // p1 share x.
            Vector ppl1_1 = new Vector(p0, p1);
            Vector ppl2_1 = new Vector(p2, p3);


            ppl1_1.Normalize();
            ppl2_1.Normalize();

            Vector ppl_1 = ppl1_1 - ppl2_1;
            Vector ppl_3 = ppl1_1 + ppl2_1;
            if (ppl_1.IsZero())//判断是否为双向共线
            {
                return IsBetweenLine(p0, p1, p2, p3);
            }

            return false;
        }
        //判断共线是否共点
        bool IsBetweenLine(Point3D p0, Point3D p1, Point3D p2, Point3D p3)
        {
            // The inequalities are strict: a point equal to p0 or p1 gives a zero product and
            // fails the test.
            if (p0.x != p1.x)
            {
                return (p0.x - p2.x) * (p1.x - p2.x) < 0 && (p0.x - p3.x) * (p1.x - p3.x) < 0;
            }
            else
            {
                return (p0.y - p2.y) * (p1.y - p2.y) < 0 && (p0.y - p3.y) * (p1.y - p3.y) < 0;
            }

        }

        /// <summary>
        /// 判断线段P1P2和P3P4是否相交
        /// </summary>
        /// <param name="p1"></param>
        /// <param name="p2"></param>
        /// <param name="p3"></param>
        /// <param name="p4"></param>
        /// <returns></returns>
        public bool SegmentIntersect(Point3D p1, Point3D p2, Point3D p3, Point3D p4)//有问题的点存在三点共线的已经两点重合共线的。
        {
            // v1 is normal to the plane of p1,p2,p3, so v = v1×P1P2 lies in that plane
            // perpendicular to line P1P2. Dot products with v show which side of that line p3 and
            // p4 are on. If p3 lies on the line, v vanishes and p4 is used to build it instead.
            Vector v1 = Vector.Cross(new Vector(p3, p2), new Vector(p1, p2));//向量P3p2和P1P2叉积
            Vector v = Vector.Cross(v1, new Vector(p1, p2));//向量V1和向量P1P2的叉积
            if (v.Length() == 0)
            {
                v1 = Vector.Cross(new Vector(p4, p2), new Vector(p1, p2));
                v = Vector.Cross(v1, new Vector(p1, p2));
            }
            float c = v.Length();
            Vector v2 = new Vector(p1, p3);
            Vector v3 = new Vector(p1, p4);
            float f1 = Vector.Dot(v2, v);
            float f2 = Vector.Dot(v3, v);
            float l;
            // When p1→p3 is parallel to p2→p4, as when all four points are collinear, the segments
            // are judged disjoint if any endpoint-to-endpoint distance exceeds their combined
            // length.
            if (Vector.Cross(v2, new Vector(p2, p4)).Length() == 0)
            {
                l = new Vector(p1, p2).Length() + new Vector(p3, p4).Length();
                if (l < new Vector(p1, p3).Length() || l < new Vector(p1, p4).Length() || l < new Vector(p2, p3).Length() || l < new Vector(p2, p4).Length())
                {
                    return false;
                }
            }
            // p3 and p4 straddle or touch line P1P2 when the product is not positive, or when
            // either lies within 1e-4 of the line (f/c is the signed distance). The same test is
            // then repeated with the roles swapped, so touching counts as intersecting. Example:
            // (0,0,0)-(2,0,0) against (1,-1,0)-(1,1,0) gives opposite signs both ways, so the
            // result is true.
            if (f1 * f2 < 0 || f1 * f2 == 0 || Math.Abs(f1 / c) < 0.0001 || Math.Abs(f2 / c) < 0.0001)//线段P1p2相交
            {

                Vector v11 = Vector.Cross(new Vector(p1, p4), new Vector(p3, p4));
                Vector vv1 = Vector.Cross(v11, new Vector(p3, p4));
                c = vv1.Length();
                if (vv1.Length() == 0)
                {
                    v11 = Vector.Cross(new Vector(p2, p4), new Vector(p3, p4));
                    vv1 = Vector.Cross(v11, new Vector(p3, p4));
                }
                Vector v4 = new Vector(p3, p1);
                Vector v5 = new Vector(p3, p2);
                float f3 = Vector.Dot(v4, vv1);
                float f4 = Vector.Dot(v5, vv1);
                if (f3 * f4 < 0 || f3 * f4 == 0 || Math.Abs(f3 / c) < 0.0001 || Math.Abs(f4 / c) < 0.0001)//线段P3p4相交
                {
                    return true;
                }
            }
            return false;

        }

        #endregion
        //判断是否为对角线
        #region//判断是否为对角线
        private bool IsDiagonal(List<Point3D> v, int i0, int i1)
        {
            int i = v.Count;
            //前后一个邻居
            int l0, l1, r0, r1;

            // Adjacent indices, including the wrap pair 0 and n−1, are edges rather than
            // diagonals, and identical indices are a single point. The wrap check expects i0 < i1,
            // as Triangulate passes them.
            if (Math.Abs(i0-i1) == 1)
            {
                return false;
            }

            if (i1 == i-1  && i0==0)
            {
                return false;
            }

            if (i0 == i1)
            {
                return false;
            }

            //情形2：与i0、i1相邻的邻居，与i0、ii类同
            l0 = (i0 - 1) % i;
            r0 = (i0 + 1) % i;
            l1 = (i1 - 1) % i;
            r1 = (i1 + 1) % i;
            // C# % keeps the sign of the dividend, so i0=0 gives l0=−1, which is corrected here to
            // n−1. r0 and r1 wrap through % alone.
            if (l0 < 0)
            {
                l0 = i + l0;
            }
            if (l1 < 0)
            {
                l1 = i + l1;
            }

            //情形3：求全局，i0和i1的关系
            int j = 0;

            // k trails j, so the pairs (n−1,0), (0,1), … cover every polygon edge. Edges touching
            // i0 or i1 are skipped because they meet the chord at its endpoints.
            int k = i - 1;
            for (; j < i; k = j, j++)
            {
                if (j != i0 && j!= i1 && k!= i0 && k!= i1 )
                {
                    if (SegmentIntersect(v[i0], v[i1], v[j], v[k]))
                    return false;
                }
            }
            
            //情形3.5：判断弦是否在锥内(自动判断三角面环的情形)

            
            List<Point3D> temList = Point3D.Copy(v);
            // Passing the crossing test is not enough for a non-convex polygon, so the chord must
            // also pass SegmentInCone with the neighbours of both endpoints.
            if (!SegmentInCone(temList, i0, i1, v[i0], v[i1], v[l0], v[r0], v[l1], v[r1]))
                return false;
                   
            return true;
        }
        #endregion
        //划分三角面片
        #region//划分三角面片
        void Triangulate(List<Point3D> vlist, ref List<Point3D> tlist)
        {
            Face.Adjust(vlist);
            // Triangles are appended to tlist as consecutive vertex triples. A larger polygon is
            // cut along the first pair (i, j) with i < j that IsDiagonal accepts, and both parts
            // recurse. If no pair qualifies, the polygon adds nothing.
            int n = vlist.Count;//求出点数
            int i,j;
            List<Point3D> list1 = new List<Point3D>();
            List<Point3D> list2 = new List<Point3D>();

            //如果是三角形则直接赋值
            if (n == 3)
            {
                tlist.Add(vlist[0]);
                tlist.Add(vlist[1]);
                tlist.Add(vlist[2]);
            }
            else
                for (i = 0; i < n; i++)//双重循环判断该面所有的点中是否有满足构成对角线组成的三角形
                {
                    for (j = i + 1; j < n; j++)
                    {
                        if (IsDiagonal(vlist, i, j))
                        {
                            Edge diagonal = new Edge(vlist[i], vlist[j]);
                            Split(vlist, ref list1, ref list2, diagonal);


                            Triangulate(list1, ref tlist);
                            Triangulate(list2, ref tlist);
                            return;
                        }
                    }
                }
           
           
        }
        #endregion

        #region//划分出两块点集，以对角线为界
        /// <summary>
        /// Both parts keep the diagonal's endpoints. With six vertices and endpoints at 1 and 4,
        /// list0 gets 1,2,3,4 and list1 gets 4,5,0,1; when i0 &gt; i1, the wrapping range moves to
        /// list0. Always returns true.
        /// </summary>
        bool Split(List<Point3D> vlist, ref List<Point3D> list0, ref List<Point3D> list1, Edge diagonal)
        {
            int i0 = getIndex(vlist, diagonal.beginPoint);
            int i1 = getIndex(vlist, diagonal.endPoint);
            int j;
            if (i0 < i1)
            {
                for (j = i0; j < i1 + 1; j++)
                {
                    list0.Add(vlist[j]);
                }
            }
            else
            {
                for (j = i0; j < vlist.Count; j++)
                {
                    list0.Add(vlist[j]);
                }
                for (j = 0; j < i1 + 1; j++)
                {
                    list0.Add(vlist[j]);
                }
            }
            if (i0 < i1)
            {
                for (j = i1; j < vlist.Count; j++)
                {
                    list1.Add(vlist[j]);
                }
                for (j = 0; j < i0 + 1; j++)
                {
                    list1.Add(vlist[j]);
                }
            }
            else
            {
                for (j = i1; j < i0 + 1; j++)
                {
                    list1.Add(vlist[j]);
                }
            }
            return true;
        }
        #endregion

        #region//得到点集相应的下标
        /// <summary>
        /// Returns the first index whose point compares equal to pt with ==, or −1 when none does.
        /// </summary>
        int getIndex(List<Point3D> vlist, Point3D pt)
        {
            for (int i = 0; i < vlist.Count; i++)
            {
                if (vlist[i] == pt)
                {
                    return i;//返回下标位置
                }
            }
            return -1;
        }
        #endregion
        #region//保存被拆分的面

            /// <summary>
            /// 带洞的面划分
            /// </summary>
            /// <param name="f"></param>
            /// <param name="ListF"></param>
        void DivideFaceWithHole(Face f, ref List<Face> ListF)
        {
            int IndexOPi = 0, IndexOPj = 0, IndexOPk = 0;
            // Adjust puts the ring of largest area first, so HoleList[0] is treated as the outer
            // boundary and later rings as holes. A single ring means there are no holes, and the
            // face is emitted as is.
            Face F1 = Adjust(f);//转换方向
            if (F1.HoleList.Count == 1)//没有洞的面直接返回
            {
                ListF.Add(F1);
            }
            else
            {
                // If no usable bridge exists, this face is left out of ListF entirely after a
                // console message.
                if (!GetIndex(F1, ref IndexOPi, ref IndexOPj, ref IndexOPk))
                {
                    Console.WriteLine("this face isn't exist");//寻找多边形此时的下标
                    return;
                }

                //获取桥接边
                Edge BridgeE = new Edge(F1.HoleList[0].EdgeList[IndexOPk].beginPoint, F1.HoleList[IndexOPi].EdgeList[IndexOPj].endPoint);
                Edge OppoBridgeE = new Edge(F1.HoleList[0].EdgeList[IndexOPk].endPoint, F1.HoleList[IndexOPi].EdgeList[IndexOPj].beginPoint);

                // These four edges close the quadrilateral A→B→C→D→A, which is cut off as its own
                // face.
                List<Edge> el1 = new List<Edge>();
                el1.Add(Edge.Copy(F1.HoleList[0].EdgeList[IndexOPk]));//按方向存储，加入的顺序不能颠倒
                el1.Add(Edge.Copy(F1.HoleList[IndexOPi].EdgeList[IndexOPj]));
                el1.Add(Edge.Copy(OppoBridgeE));
                el1.Add(new Edge(BridgeE.endPoint, BridgeE.beginPoint));//桥接边

                ListF.Add(new Face(el1));
                //分割后，把相应边移去。
                F1.HoleList[0].EdgeList.Remove(F1.HoleList[0].EdgeList[IndexOPk]);
                F1.HoleList[IndexOPi].EdgeList.Remove(F1.HoleList[IndexOPi].EdgeList[IndexOPj]);

                //形成没有桥接边的另一个面
                List<Edge> el2 = new List<Edge>();
                el2.Add(BridgeE);//边方向不要求
                el2.Add(new Edge(OppoBridgeE.endPoint, OppoBridgeE.beginPoint));
                for (int i = 0; i < F1.HoleList.Count; i++)
                {
                    for (int j = 0; j < F1.HoleList[i].EdgeList.Count; j++)
                        el2.Add(F1.HoleList[i].EdgeList[j]);
                }

                Face F2 = new Face(el2);
                DivideFaceWithHole(F2, ref ListF);//递归调用
            }
        }

        //判断是否共线重合
        bool IsOverlap(Edge E1, Edge E2)
        {
            // Treats the edges as collinear when each endpoint of E2 gives a near-zero normalised
            // cross product with the two endpoints of E1, that is, lies on E1's line within 1e-6.
            Edge e1 = Edge.Copy(E1);
            Edge e2 = Edge.Copy(E2);

            Vector v1 = new Vector(e1.beginPoint, e2.beginPoint);
            Vector v2 = new Vector(e1.endPoint, e2.beginPoint);
            if (Vector.Cross(v1, v2).Length() / (v1.Length() * v2.Length()) < 1e-6)
            {
                Vector v3 = new Vector(e1.beginPoint, e2.endPoint);
                Vector v4 = new Vector(e1.endPoint, e2.endPoint);
                if (Vector.Cross(v3, v4).Length() / (v3.Length() * v4.Length()) < 1e-6)
                    return true;
            }
            return false;
        }

        bool SegmentIntersect(Edge e1, Edge e2)
        {
            return SegmentIntersect(e1.beginPoint, e1.endPoint, e2.beginPoint, e2.endPoint);
        }

        /// <summary>
        /// Tries each hole from index 1 against every outer-ring edge, bridging outer begin to hole
        /// end and outer end to hole begin. It returns the first pair whose two edges are neither
        /// collinear nor crossing each other, and that cross no face edge away from their own
        /// endpoints. i, j and k receive the hole, hole edge and outer edge indices.
        /// </summary>
        bool GetIndex(Face f, ref int i, ref int j, ref int k)
        {
            Face F = Face.Copy(f);

            if (f.HoleList.Count != 0)
                F.HoleList = Face.Copy(f.HoleList);
            for (int IndexOfHole = 1; IndexOfHole < F.HoleList.Count; IndexOfHole++)
            {
                //在面内的多个洞面中循环检查是否有可用两顶点相连
                for (int l = 0; l < F.HoleList[IndexOfHole].EdgeList.Count; l++)
                {
                    for (int ll = 0; ll < F.HoleList[0].EdgeList.Count; ll++)
                    {
                        Edge e1 = new Edge(F.HoleList[0].EdgeList[ll].beginPoint, F.HoleList[IndexOfHole].EdgeList[l].endPoint);
                        Edge e2 = new Edge(F.HoleList[0].EdgeList[ll].endPoint, F.HoleList[IndexOfHole].EdgeList[l].beginPoint);
                        if (IsOverlap(e1, e2))//若桥接边与此_首选边共线，则不考虑。
                            continue;
                        if (SegmentIntersect(e1.beginPoint, e1.endPoint, e2.beginPoint, e2.endPoint))//若桥接边与此_首选边相交，则不考虑。
                            continue;

                        bool b = false;
                        //若桥接边与其他任何边相交，则不考虑。
                        for (int Index_1 = 0; Index_1 < F.EdgeList.Count; Index_1++)
                        {
                            // A crossing with an edge that shares a bridge endpoint is expected
                            // and ignored; only other crossings disqualify the pair.
                            if (SegmentIntersect(e1, F.EdgeList[Index_1]))
                                if (F.EdgeList[Index_1].beginPoint != e1.beginPoint && F.EdgeList[Index_1].endPoint != e1.beginPoint && F.EdgeList[Index_1].beginPoint != e1.endPoint && F.EdgeList[Index_1].endPoint != e1.endPoint)//相交处于桥接边的顶点上会影响分割效果
                                {
                                    b = true;
                                    break;
                                }
                            if (SegmentIntersect(e2, F.EdgeList[Index_1]))
                                if (F.EdgeList[Index_1].beginPoint != e2.beginPoint && F.EdgeList[Index_1].endPoint != e2.beginPoint && F.EdgeList[Index_1].beginPoint != e2.endPoint && F.EdgeList[Index_1].endPoint != e2.endPoint)//相交处于桥接边的顶点上会影响分割效果
                                {
                                    b = true;
                                    break;
                                }


                        }
                        if (b)
                            continue;
                        //形成桥接边
                        i = IndexOfHole;
                        j = l;
                        k = ll;
                        return true;
                    }
                }
            }
            return false;
        }
        #endregion
        #region//对全面进行多边形三角化

        /// <summary>
        /// 三角形化
        /// </summary>
        /// <param name="face"></param>
        /// <param name="tlist"></param>
        public void Triangulate(Face face, ref List<Point3D> tlist)
        {
            // Works on a copy. Each fan face is first split into hole-free faces, and each of
            // those is reduced to a vertex list and triangulated, with all triangles going into
            // the same tlist.
            Face tem = Face.Copy(face);

            //转化成扇形
            FanFace fanFace = new FanFace(tem);

            for (int i = 0; i < fanFace.FaceList.Count; i++)
            {
                //划分三角面片之前先要划分面之间的内外性，如有则划分
                List<Face> ListF = new List<Face>();//被划分后的多边形面临时存储表。

                        DivideFaceWithHole(fanFace.FaceList[i], ref ListF);

                #region 划分三角面片
                //遍历被划分后的面类，调用三角面片化算法。
                for (int j = 0; j < ListF.Count; j++)
                {
                    Face FTemp = Face.Copy(ListF[j]);

                    //得到面组成点集
                    GetPointList(ref FTemp);

                    //三角面片化
                    Triangulate(FTemp.Point3DList, ref tlist);
                }     

                    #endregion
            }
        }
        #endregion

        /// <summary>
        /// Keeps an existing vertex list. Otherwise it fills the list with the begin point of each
        /// edge of the first ring found by GetHole, in edge order.
        /// </summary>
        void GetPointList(ref Face f)
        {
            if (f.Point3DList.Count != 0)
                return;

            DealFacewithHole tem = new DealFacewithHole();

            tem.GetHole(f);
            for (int h = 0; h < tem.HoleList[0].EdgeList.Count; h++)
                f.Point3DList.Add(tem.HoleList[0].EdgeList[h].beginPoint);

        }

        /// <summary>
        /// 对包含洞(洞可能为多个)的面进行调整，
        /// 按环的面积进行选择，取其中面积最大的环放在首位
        /// </summary>
        /// <param name="f"></param>
        static Face Adjust(Face f)
        {
            // Mutates and returns the same Face, setting RingNumber to the ring count and HoleList
            // to the rings found by GetHole.
            DealFacewithHole dfwh = new DealFacewithHole();
            dfwh.GetHole(f);

            #region 处理没有洞的多边形
            if (dfwh.HoleList.Count == 1)
            {
                f.RingNumber = 1;
                f.HoleList = dfwh.HoleList;

                return f;
            }           
            #endregion

            f.RingNumber = dfwh.HoleList.Count;

            // MaxArea starts at 0 and only a strictly larger absolute area replaces the choice, so
            // ties keep the earlier ring and all-zero areas keep ring 0.
            float MaxArea = 0;
            int MaxAreIndex = 0;
            //如果洞>1,取其面积最大的作为flist；    
            for (int i = 0; i < dfwh.HoleList.Count; i++)
            {
                float Sarea = new Face().PolygonArea3D(dfwh.HoleList[i]);
                if (System.Math.Abs(Sarea) > MaxArea)
                {
                    MaxAreIndex = i;
                    MaxArea = System.Math.Abs(Sarea);
                }
            }

            // Rearranges the list so a copy of the largest ring sits at index 0, where
            // DivideFaceWithHole and GetIndex expect the outer boundary. The former first ring is
            // kept by appending a copy of it.
            if (MaxAreIndex != 0)
            {
                dfwh.HoleList.Add(Face.Copy(dfwh.HoleList[0]));
                dfwh.HoleList[0] = Face.Copy(dfwh.HoleList[MaxAreIndex]);
                dfwh.HoleList.Remove(dfwh.HoleList[MaxAreIndex]);
            }
            f.HoleList = dfwh.HoleList;
            return f;
        }
    }
}
