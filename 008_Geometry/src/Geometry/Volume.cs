/*
 * Volume is a serializable solid, stored as a list of faces, with the geometry built on it. For
 * boolean operations, both inputs are copied and passed through AdjestVolume, and each is turned
 * into a BSP tree by ConstructTree. GetPartition then sends every face of one solid down the other
 * solid's tree. Union, Difference and ExclusiveOr are built from Intersection and Negation. The
 * sweep methods (LinkTwoFace and the Strench overloads) align the loops of two caps and join them
 * with side quads or in-between sections. SymmetryByFace, MoveCopyByFace, VolumeExpand,
 * GetLabelPts and GetVolumeFrame mirror, translate, replicate, label or flatten the shared
 * FaceList.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary; //这个类库专门用于序列化
using System.Runtime.Serialization;                   //序列化
namespace Geometry
{
    //体类类定义
    [Serializable]
    public class Volume :BaseObject
    {
        /// <summary>
        /// The faces bounding the solid, which every method reads. The list-taking constructor
        /// stores the given list itself rather than a copy, so the caller and the volume share it.
        /// </summary>
        public List<Face> FaceList;
        /// <summary>
        /// Both constructors create this empty, and nothing in this class adds to it.
        /// </summary>
        public List<int> EntityIndex;
        /// <summary>
        /// Null until GetLabelPts runs; it then holds one point for each face index from 1 to
        /// endIndex-1.
        /// </summary>
        public List<Point3D> labelPts;
        private int _VolumeID;
        public int VolumeID
        {
            get
            {
                return _VolumeID;
            }
            set
            {
                _VolumeID = value;
            }
        }

        //构造函数
        public Volume(List<Face> faceList)
            
        {

            EntityIndex = new List<int>();
            // The list is kept by reference. ConstructTree wraps each partition list this way
            // before recursing, and VolumeExpand uses it to wrap res.
            FaceList = faceList;
            EntityIndex = new List<int>();
        }
        //无参构造函数
        public Volume()
        {
            EntityIndex = new List<int>();
            // An empty but non-null FaceList lets Copy, Intersection and LinkTwoFace call Add on a
            // fresh volume straight away.
            FaceList = new List<Face>();
            EntityIndex = new List<int>();
        }
        //BSP构造树
        public static Tree<List<Face>> ConstructTree(Volume volume)
        {
            //获取体的第一个面添加到集合NodeData中，这个集合代表了某层的构成面元素。
            List<Face> NodeData = new List<Face>();
            // The root splitting plane is a copy of the first face, so computing its normal here
            // leaves the input face untouched. An empty FaceList makes this index throw, but the
            // recursion below only runs on non-empty lists.
            Face NoteDate = Face.Copy(volume.FaceList[0]);
            if(!NoteDate.HaveNormal)
                new Face().GetNormalOfFace(ref NoteDate);
            NodeData.Add(NoteDate);
            // NodeData[0] is always the splitter, and coplanar faces are appended after it.
            // GetPartition classifies against NodeData[0] and intersects against every entry.
            Tree<List<Face>> Tree1 = new Tree<List<Face>>(NodeData);

            //正负子体
            List<Face> subpos = new List<Face>();
            // Faces on the splitter's positive side go into subpos and become the RightTree;
            // negative faces go into subneg and become the LeftTree.
            List<Face> subneg = new List<Face>();

            //递归生成正负子体，直到所有面都被包含到正负子体中；
            for (int i = 1; i < volume.FaceList.Count; i++)
            {
                //进行面分割
                Face subpos1 = new Face();
                Face subneg1 = new Face();
                // The result codes are 0 for a face with vertices on both sides (the halves come
                // back in subpos1 and subneg1), 1 for positive vertices and none negative, 2 for
                // the reverse, and 3 for all vertices within the 0.0001 tolerance. For example,
                // vertex distances 0.5, 0 and 0.2 give code 1.
                int num = volume.Classify(NodeData[0], volume.FaceList[i], ref subpos1, ref subneg1);
                //该面被面数据分割
                if (num == 0)
                {
                    // Each split half is handed to FanFace, and every face in its FaceList joins
                    // the matching side list.
                    FanFace fanface1 = new FanFace(subpos1);
                    for (int j = 0; j < fanface1.FaceList.Count; j++)
                    {
                        subpos.Add(fanface1.FaceList[j]);
                    }
                    FanFace fanface2 = new FanFace(subneg1);
                    for (int j = 0; j < fanface2.FaceList.Count; j++)
                    {
                        subneg.Add(fanface2.FaceList[j]);
                    }
                    
                }
                //该面与面数据法矢方向相同
                else if (num == 1)
                {
                    subpos.Add(volume.FaceList[i]);
                }
                //该面与面数据法矢方向相反
                else if (num == 2)
                {
                    subneg.Add(volume.FaceList[i]);
                }
                
                else
                {
                    // A coplanar face needs a normal because GetPartition later takes its dot
                    // product with other normals. The normal is computed on a copy and then
                    // written into the input volume's own face, so the input is modified here.
                    if (!volume.FaceList[i].HaveNormal)
                    {
                        Face TempFace = Face.Copy(volume.FaceList[i]);
                        new Face().GetNormalOfFace(ref TempFace);
                        volume.FaceList[i].Normal = TempFace.Normal;
                        volume.FaceList[i].HaveNormal = true;
                    }
                    
                    // 面为共面，同样也保存到Node中；
                    Tree1.NodeData.Add(volume.FaceList[i]);

                }
            }
            //若正负子体非空，则递归生成树
            Volume pos;
            // An empty side leaves a null child. GetPosPartition and GetNegPartition read a null
            // child as "the face ends in this region", which also stops the recursion.
            if (subpos.Count != 0)
            {
                pos = new Volume(subpos);
                Tree1.RightTree = ConstructTree(pos);
            }
            else
            {
                Tree1.RightTree = null;
            }
            if (subneg.Count > 0)
            { 
                pos = new Volume(subneg);
                Tree1.LeftTree = ConstructTree(pos);
            }
            else
            {
                Tree1.LeftTree = null;
            }
            return Tree1;
        }

        //对体的面进行分类，面数据如果包括subpos和subneg，则返回0；
        private int Classify(Face face_nodedata, Face face_now, ref Face Subpos, ref Face Subneg)
        {
            
            int num;
            // Each edge start point (x1, y1, z1), measured from the node face's first start point,
            // is projected onto the node normal and divided by its length, which gives a signed
            // distance. For example, normal (0,0,2), node origin and vertex (1,1,3) give 6/2 = 3.
            float[] dist = new float[face_now.EdgeList.Count];
            
            int numsame = 0;//记录共面的点数
            int numpos = 0;//记录大于共面面的点数
            int numneg = 0;//记录小于共面面的点数
            for (int i = 0; i < face_now.EdgeList.Count; i++)
            {
                float x = face_now.EdgeList[i].x1 - face_nodedata.EdgeList[0].x1;
                float y = face_now.EdgeList[i].y1 - face_nodedata.EdgeList[0].y1;
                float z = face_now.EdgeList[i].z1 - face_nodedata.EdgeList[0].z1;
                Vector v3 = new Vector(x, y, z);
                dist[i] = Vector.Dot(face_nodedata.Normal, v3) / face_nodedata.Normal.Length();
            }
            for (int i = 0; i < dist.Length; i++)
            {
                // Distances within ±0.0001 count as on the plane, so near-coplanar floating-point
                // vertices do not force a split.
                if (dist[i] > 0.0001)
                    numpos++;
                else if (dist[i] < -0.0001)
                    numneg++;
                else
                    numsame++;
            }
            // SplitPolygon fills Subpos and Subneg only in this straddling case. In every other
            // case the caller's placeholder faces are left as they were.
            if ((numneg > 0) && (numpos > 0))
            {
                num = 0;
                SplitPolygon(face_nodedata,face_now,ref Subpos, ref Subneg);
            }
            else if ((numpos > 0) && (numneg == 0))
            {
                num = 1;
            }
            else if ((numneg > 0) && (numpos == 0))
            {
                num = 2;
            }
            else
            {
                // Code 3 means every vertex lies within tolerance of the plane, which
                // ConstructTree and GetPartition treat as coplanar.
                num = 3;
            }
            return num;

        }


        //布尔运算算法
        //求补：Volume取负；
        //本课程所用的布尔运算只是考虑了体的正确性，不涉及到法矢
        public Volume Negation(Volume volume)
        {
            //定义返回值。
            Volume result = new Volume();
            // The work is done on a deep copy, so the input volume keeps its faces. Each face is
            // replaced by Face.Negation of itself, and its normal is negated explicitly, which
            // gives the complement as the same faces with opposite orientation.
            result = new Volume().Copy(volume);
            //定义集合用来之行构成体的面。
            List<Face> facelist = new List<Face>();

            //遍历构成体的面
            for (int i = 0; i < result.FaceList.Count; i++)
            {
                //调用面取补函数
                result.FaceList[i] = new Face().Negation(result.FaceList[i]);

                //调整法矢；
                result.FaceList[i].Normal = new Vector(-result.FaceList[i].Normal.x, -result.FaceList[i].Normal.y, -result.FaceList[i].Normal.z);
            }

            return result;
        }


        //点与体的关系
        private int Classify(Face F, Point3D P)
        {
            //先获取F面的法矢
            new Face().GetNormalOfFace(ref F);
            //构造向量
            Point3D point = P - F.EdgeList[0].beginPoint;
            // The sign of the dot product between F's normal and the vector from F's first start
            // point to P gives the result. Zero is tested exactly, with no tolerance. For example,
            // normal (0,0,1), start (0,0,0) and P (2,3,-1) give dot -1, so the result is -1.
            Vector v = new Vector(point.x,point.y,point.z);
            //求向量和法矢的点积
            
            float dot = Vector.Dot(F.Normal, v);
            //判断，点积大于0返回1；点积等于0返回0；点积小于0返回-1；
            if (dot > 0)
                return 1;
            else if (dot < 0)
                return -1;
            else
                return 0;
        }

        //求交
        public Volume Intersection(Volume p, Volume q)
        {
            // R starts empty and collects the fragments that survive classification.
            Volume R = new Volume();
            //获取体p、q的副本
            Volume RM_p = Copy(p);
            // AdjestVolume replaces faces in place, so it is run on copies to keep p and q
            // unchanged.
            Volume RM_q = Copy(q);
            //调整体p，q使得体上的面构成三角形 
            AdjestVolume(ref RM_p);
            AdjestVolume(ref RM_q);
            //遍历体p，q，获取构造树
            Volume P = Copy(RM_p);
            Volume Q = Copy(RM_q);
            // The trees are built from further copies because ConstructTree writes normals into
            // the faces it is given.
            Tree<List<Face>> TreeP = ConstructTree(P);
            Tree<List<Face>> TreeQ = ConstructTree(Q);

            //对体p进行分类，所以体p的面和树TreeQ进行判断。
            //构造判断体p的中间变量
            List<Face> pos = new List<Face>();
            List<Face> neg = new List<Face>();
            List<Face> copos = new List<Face>();
            List<Face> coneg = new List<Face>();
            
            // Every face of p is pushed down q's tree. The four lists are recreated for each face
            // so that one face's fragments are not added to R again with the next face.
            for (int i = 0; i < RM_p.FaceList.Count; i++)
            {
                
                pos = new List<Face>();
                copos = new List<Face>();
                neg = new List<Face>();
                coneg = new List<Face>();

                // The lists are passed by position into GetPartition, which fills its first four
                // list parameters in the order pos, neg, copos, coneg.
                GetPartition(TreeQ, RM_p.FaceList[i], ref copos, ref pos, ref neg, ref coneg);

                //将正体添加到体R中；

                if (pos.Count != 0)
                {
                    for (int m = 0; m < pos.Count; m++)
                        R.FaceList.Add(pos[m]);


                }
                //将负体添加到体R中；

                if (neg.Count != 0)
                {
                    for (int m = 0; m < neg.Count; m++)
                        R.FaceList.Add(neg[m]);

                }
            }

             //对体q进行分类，所以体q的面和树TreeP进行判断。
            for (int i = 0; i < RM_q.FaceList.Count; i++)
            { pos = new List<Face>();
                copos = new List<Face>();
                neg = new List<Face>();
                coneg = new List<Face>();
                 // This loop pushes every face of q down p's tree, and here only the list named
                 // pos is added to R.
                 GetPartition(TreeP, RM_q.FaceList[i], ref copos, ref pos, ref neg, ref coneg);

                //将正体添加到体R中；

                if (pos.Count != 0)
                {
                    for (int m = 0; m < pos.Count; m++)
                        R.FaceList.Add(pos[m]);


                }
            }

            //调整体R
            AdjestVolume(ref R);

            //返回值
            return R;



        }

        //体与树的关系
        //我定义的树的节点包含面的集合，这样子体（pos/neg）就是一颗由面元素构成的树，所以有体与体的关系。

        public void GetPartition(Tree<List<Face>> T, Face F, ref List<Face> pos, ref List<Face> neg, ref List<Face> copos, ref List<Face> coneg)
        {
            // These placeholders receive the split halves only when Classify returns 0.
            Face subpos1 = new Face();
            Face subneg1 = new Face();

            // Only the node's first face acts as the splitting plane. The other NodeData entries
            // are used in the coplanar branch below.
            int num = Classify(T.NodeData[0], F, ref subpos1, ref subneg1);
            //当面被根节点数据分割时；
            if (num == 0)
            {
                // Each positive fragment is given the split normal and marked as having one, so
                // deeper Classify and Dot calls can use it. It then continues into the RightTree.
                FanFace ff1 = new FanFace(subpos1);
                for (int i = 0; i < ff1.FaceList.Count; i++)
                {
                    //设置面的法矢
                    ff1.FaceList[i].Normal = new Vector(subpos1.Normal.x, subpos1.Normal.y, subpos1.Normal.z);
                    //设置改变标志。
                    ff1.FaceList[i].HaveNormal = true;
                    GetPosPartition(T, ff1.FaceList[i], ref pos, ref neg, ref copos, ref coneg);
                }
                // The negative fragments continue into the LeftTree through GetNegPartition.
                FanFace ff2 = new FanFace(subneg1);
                for (int i = 0; i < ff2.FaceList.Count; i++)
                {
                    //设置面的法矢
                    ff2.FaceList[i].Normal = new Vector(subpos1.Normal.x, subpos1.Normal.y, subpos1.Normal.z);
                    //设置改变标志。
                    ff2.FaceList[i].HaveNormal = true;
                    GetNegPartition(T, ff2.FaceList[i], ref pos, ref neg, ref copos, ref coneg);
                }
            }
            else if (num == 1)
                GetPosPartition(T, F, ref pos, ref neg, ref copos, ref coneg);
            else if (num == 2)
                GetNegPartition(T, F, ref pos, ref neg, ref copos, ref coneg);
            else
            {
                //复制面F
                Face Fface = Face.Copy(F);
                // F's normal is saved here and written back onto Fface after the chain of
                // Difference calls below.
                Vector vector = new Vector();
                vector.x = F.Normal.x;
                vector.y = F.Normal.y;
                vector.z = F.Normal.z;
                //构造中间变量用来存放求交后的面；
                List<Face> clip = new List<Face>();
                // Each coplanar node face is intersected with F. When the normals agree (positive
                // dot), the overlap is recorded in copos and in clip. Otherwise the node face is
                // flipped first, and the overlap goes into clip only.
                for (int j = 0; j < T.NodeData.Count; j++)
                {
                    // 求 F和 T.NodeData【i】的交

                    // Fface 和 NodeData 不在同一侧的情况
                    if (Vector.Dot(T.NodeData[j].Normal, F.Normal) > 0)
                    {
                        Face clip1 = new Face().Intersection(F, T.NodeData[j]);
                        if (clip1.EdgeList.Count != 0)
                        {
                            clip1.Normal = new Vector(F.Normal.x, F.Normal.y, F.Normal.z);
                            copos.Add(clip1);
                            clip.Add(clip1);
                        }

                    }
                    //同一侧的情况，先对NodeData取非，再求交
                    else
                    {
                        // Face.Negation is paired with an explicit normal flip so that the flipped
                        // node face keeps a consistent normal.
                        Face NodedataNull = new Face().Negation(T.NodeData[j]);
                        NodedataNull.Normal = new Vector(-T.NodeData[j].Normal.x, -T.NodeData[j].Normal.y,-T.NodeData[j].Normal.z);
                        Face clip1 = new Face().Intersection(NodedataNull, F);
                        if (clip1.EdgeList.Count != 0)
                        {
                            clip1.Normal = new Vector(F.Normal.x, F.Normal.y, F.Normal.z);
                            clip1.HaveNormal = true;
                            clip.Add(clip1);
                        }
                    }
                }
                //对集合clip进行遍历取非，然后差集
                for (int n = 0; n < clip.Count; n++)
                {
                    // The faces FanFace makes from the clip list get clip[n]'s normal and are
                    // subtracted one by one from Fface. What remains is the part of F not covered
                    // by the coplanar node faces.
                    FanFace ff1 = new FanFace(clip);
                    for (int m = 0; m < ff1.FaceList.Count; m++)
                    {
                        //修改法矢，以免法矢取非。
                        ff1.FaceList[m].Normal = new Vector(clip[n].Normal.x, clip[n].Normal.y, clip[n].Normal.z);
                        ff1.FaceList[m].HaveNormal = true;
                        Fface = new Face().Difference(Fface, ff1.FaceList[m]);
                    }

                }
                //判断结果是否存在，若存在则分到正子体中。
                Fface.Normal = new Vector(vector.x, vector.y, vector.z);
                Fface.HaveNormal = true;
                // A fully covered F leaves an empty Fface and adds nothing further to the output
                // lists. Any remainder is passed to FanFace and continues down the positive side.
                if (Fface.EdgeList.Count != 0)
                {
                    FanFace ff1 = new FanFace(Fface);
                    for (int j = 0; j < ff1.FaceList.Count; j++)
                    {
                        //先调整法矢后分类。
                        ff1.FaceList[j].Normal = new Vector(Fface.Normal.x, Fface.Normal.y, Fface.Normal.z);
                        ff1.FaceList[j].HaveNormal = true;
                        GetPosPartition(T, ff1.FaceList[j], ref pos, ref neg, ref copos, ref coneg);
                    }

                }



            }
        }
        //往正子体集合和负子体集合中添加面的通用函数。
        public void GetPosPartition(Tree<List<Face>> T, Face F, ref List<Face> Pos, ref List<Face> Neg, ref List<Face> copos, ref List<Face> coneg)
        {
            // With no RightTree, the face has reached a positive leaf and is recorded in Pos.
            // Otherwise classification goes on in that subtree.
            if (T.RightTree != null)
                GetPartition(T.RightTree, F, ref Pos, ref Neg, ref copos, ref coneg);
            else
                Pos.Add(F);

        }

        public void GetNegPartition(Tree<List<Face>> T, Face F, ref List<Face> Pos, ref List<Face> Neg, ref List<Face> copos, ref List<Face> coneg)
        {
            // The mirror of GetPosPartition: a missing LeftTree means a negative leaf, so the face
            // goes into Neg.
            if (T.LeftTree != null)
                GetPartition(T.LeftTree, F, ref Pos, ref Neg, ref copos, ref coneg);
            else
                Neg.Add(F);

        }
            
            //求体和体的并集
        public Volume Union(Volume P,Volume Q)
        {
            //首先调整体P和Q
            AdjestVolume(ref P);
            // AdjestVolume writes into the FaceList of the objects passed in, so the caller's P
            // and Q are modified by a union.
            AdjestVolume(ref Q);
            //利用布尔运算的性质求到体的集合；
            Volume result = Negation(Intersection(Negation(P), Negation(Q)));
            return result;
        }

        //体与体的差集
        public Volume Difference(Volume P, Volume Q)
        {
            // P − Q is computed as P ∩ ¬Q.
            Volume result = Intersection(P,Negation(Q));
         
            return result;
        }

        //体与体的异或
        public Volume ExclusiveOr(Volume P, Volume Q)
        {
            // The symmetric difference is computed as (P − Q) ∪ (Q − P), which runs four
            // negation-based intersections.
            Volume result = Union(Difference(P, Q), Difference(Q, P));
            return result;
        }

        //面面链接
        public Volume LinkTwoFace(Face F1, Face F2)
        {
            // Two faces become the caps of a solid, joined by one quadrilateral side per edge.
            Volume V = new Volume();
            //获取到F1面上的线环s1，那面上环
            DealFacewithHole D1 = new DealFacewithHole();
            // GetHole fills HoleList with the loops of the face; a face with a hole yields more
            // than one loop.
            D1.GetHole(F1);
            List<Face> V1 = new List<Face>();
            //复制到V1；
            V1=Face.Copy(D1.HoleList);
            //判断V1的面积是否有被分割成两部分，最大面放在后面
            Face TempFace = new Face();
            // Only the first two loops are compared. The one with the larger absolute area ends up
            // at index 0, so areas 2 and 10 are swapped to give 10 first. F11 later takes its
            // normal from index 0.
            if (V1.Count > 1 && Math.Abs(new Face().PolygonArea3D(V1[0])) < Math.Abs(new Face().PolygonArea3D(V1[1])))
            {
                TempFace = Face.Copy(V1[1]);
                V1[1] = V1[0];
                V1[0] = TempFace;
            }
            //获取到F2面上的线环s2，那面上环
            DealFacewithHole D2 = new DealFacewithHole();
            D2.GetHole(F2);
            List<Face> V2 = new List<Face>();
            //复制到V2；
            V2 = Face.Copy(D2.HoleList);
            //判断V2的面积是否有被分割成两部分，最大面放在后面
            if (V2.Count > 1 && Math.Abs(new Face().PolygonArea3D(V2[0])) < Math.Abs(new Face().PolygonArea3D(V2[1])))
            {
                TempFace = Face.Copy(V2[1]);
                V2[1] = V2[0];
                V2[0] = TempFace;
            }

            //获得面的法矢
            for (int i = 0; i < V1.Count; i++)
            {
                 // V2 is indexed by V1's loop count, so F2 must have at least as many loops as F1.
                 // Normals are computed on copies and then copied back.
                 Face f1 = new Face();
                 Face f2 = new Face();
                 f1 = Face.Copy(V1[i]);
                  f2 = Face.Copy(V2[i]);
                 //得到面的法矢方向
                new Face().GetNormalOfFace(ref f1);
                new Face().GetNormalOfFace(ref f2);
                V1[i].Normal = f1.Normal;
                V2[i].Normal = f2.Normal;
                V1[i].HaveNormal = true;
                V2[i].HaveNormal = true;
                //判断法矢方向一致 
                if (Vector.Dot(V1[i].Normal, V2[i].Normal) < 0)
                {
                    Vector TempVector = new Vector();
                    TempVector = new Vector(-V2[i].Normal.x, -V2[i].Normal.y, -V2[i].Normal.z);
                    V2[i] = Face.Copy( new Face().Negation(V2[i]));
                    V2[i].Normal = TempVector;
                }
            }

            //判断面的边线是否一一平行且同向
            
            for (int i = 0; i < V1.Count; i++)
            {
                // This looks for an edge of V2 that is parallel to and in the same direction as
                // V1's edge 0. judge checks that the whole loop matches at that offset, and paixu
                // rotates V2 to start there. For example, a match at j=2 in a square reorders e0,
                // e1, e2, e3 into e2, e3, e0, e1.
                for (int j = 0; j < V1[i].EdgeList.Count; j++)
                {
                    if (JudgeTwoEdges(V1[i].EdgeList[0], V2[i].EdgeList[j]))
                    {
                        if (judge(V1[i], V2[i], j))
                            V2[i] = Face.Copy(paixu(V2[i], j));
                       
                    }
                    
                }

            }
            
            // The two caps merge the edges of all their loops into one edge list each, in matching
            // order. Their normals come from the loops at index 0.
            Face F11 = new Face();
            Face F21 = new Face();
            F11.Normal = new Vector(V1[0].Normal.x, V1[0].Normal.y, V1[0].Normal.z);
            F11.HaveNormal = true;
            F21.Normal = new Vector(V2[0].Normal.x, V2[0].Normal.y, V2[0].Normal.z);
            F21.HaveNormal = true;
            //将环并到同一个面中
            for (int i = 0; i < V1.Count; i++)
            {
                for (int j = 0; j < V1[i].EdgeList.Count; j++)
                {
                    F11.EdgeList.Add(V1[i].EdgeList[j]);
                    // Edge j of F21 is paired with edge j of F11, so the paired loops need equal
                    // edge counts.
                    F21.EdgeList.Add(V2[i].EdgeList[j]);
                }
            }

             //判断形成的体的法矢
             if (Vector.Dot(new Vector(F11.EdgeList[0].beginPoint,F21.EdgeList[0].beginPoint), F11.Normal) > 0)
             {
                 // A positive dot means F21 lies on the side of F11's normal. F11 is then reversed
                 // to form the bottom cap, and each side quad runs begin and end on F11, then end
                 // and begin on F21.
                 V.FaceList.Add(new Face().Negation(F11));
                 for (int i = 0; i < F11.EdgeList.Count; i++)
                 {
                     List<Point3D> point3dlist = new List<Point3D>();
                     point3dlist.Add(F11.EdgeList[i].beginPoint);
                     point3dlist.Add(F11.EdgeList[i].endPoint);
                     point3dlist.Add(F21.EdgeList[i].endPoint);
                     point3dlist.Add(F21.EdgeList[i].beginPoint);
                     Face f1 = new Face(point3dlist);
                     V.FaceList.Add(f1);


                 }
                 V.FaceList.Add(F21);
                 // The first face is the reversed near cap, and its normal is flipped so that it
                 // points away from the solid.
                 Vector test = new Vector(-V.FaceList[0].Normal.x, -V.FaceList[0].Normal.y, -V.FaceList[0].Normal.z);
                 V.FaceList[0].Normal = test;
             }
             else
             {
                 //形成体
                 V.FaceList.Add(F11);
                 // Here F21 lies behind F11, so F11 is kept as it is, the side quads use the
                 // reverse vertex order, and F21 is reversed.
                 for (int i = 0; i < F11.EdgeList.Count; i++)
                 {
                     List<Point3D> point3dlist = new List<Point3D>();
                     point3dlist.Add(F11.EdgeList[i].endPoint);
                     point3dlist.Add(F11.EdgeList[i].beginPoint);
                     point3dlist.Add(F21.EdgeList[i].beginPoint);
                     point3dlist.Add(F21.EdgeList[i].endPoint);
                     Face f1 = new Face(point3dlist);
                     V.FaceList.Add(f1);


                 }
                 
                 V.FaceList.Add(new Face().Negation(F21));
                  // The normal of the reversed far cap is flipped in the same way as the first
                  // face in the other branch.
                  Vector test = new Vector(-V.FaceList[V.FaceList.Count - 1].Normal.x, -V.FaceList[V.FaceList.Count - 1].Normal.y, -V.FaceList[V.FaceList.Count - 1].Normal.z);
                V.FaceList[V.FaceList.Count - 1].Normal = test;
             }
             // Faces that already have a normal keep it, and the rest get a computed one.
             AdjestVolume(ref V);
             return V;



        }

        //判断两个面排序后平行去向量是否共向
        public bool judge(Face f1, Face f2, int i)
        {
            // Edge j of f1 is compared with edge (j+i) mod n of f2, where n is f1's edge count.
            // For example, with n=4 and i=3, edge 2 is compared with f2's edge 1. The first
            // mismatch returns false.
            for (int j = 0; j < f1.EdgeList.Count; j++)
            {
                if (!JudgeTwoEdges(f1.EdgeList[j], f2.EdgeList[(j + i) % f1.EdgeList.Count]))
                    return false;
            }
            return true;
        } 

        //判断两条边是否平行且共向
        public bool JudgeTwoEdges(Edge e1,Edge e2)
        {
            Vector v1 = new Vector(e1.beginPoint, e1.endPoint);
            Vector v2 = new Vector(e2.beginPoint, e2.endPoint);
            // Parallel means the cross product has exactly zero length, with no tolerance. Same
            // direction means a positive dot product, so opposite edges return false.
            if (Vector.Cross(v1, v2).Length() == 0 && Vector.Dot(v1, v2) > 0)
                return true;
            else return false;
        }
        
        //对面进行排序
        public Face paixu(Face f,int j)
        {
            // The edge list is rotated so that old edge j becomes edge 0, and the normal is
            // carried over. For example, with 4 edges and j=1, the order becomes 1, 2, 3, 0.
            Face f1 = new Face();
            for (int i = 0; i < f.EdgeList.Count; i++)
                f1.EdgeList.Add(f.EdgeList[(i + j) % f.EdgeList.Count]);
            f1.Normal = f.Normal;
            return f1;
                
        }
       

        //一条直线伸长
        public Volume Strench(Face f, Vector v)
        {
            Face F2 = new Face();

            // The second cap is every edge of f translated by v. LinkTwoFace then aligns it with f
            // and builds the closed prism.
            for (int i = 0; i < f.EdgeList.Count; i++)
            {
                Point3D Q1 = new Point3D(f.EdgeList[i].beginPoint.x + v.x, f.EdgeList[i].beginPoint.y + v.y, f.EdgeList[i].beginPoint.z + v.z);
                Point3D Q2 = new Point3D(f.EdgeList[i].endPoint.x + v.x, f.EdgeList[i].endPoint.y + v.y, f.EdgeList[i].endPoint.z + v.z);
                F2.EdgeList.Add(new Edge(Q1,Q2));
            }
            
            return LinkTwoFace(f,F2);
        }
        
        //面的方向延伸n次距离为v的形成体
        public List<Face> Strench(Face f, Vector v, int n)
        {
            // Returns n+1 sections: f itself, then copies offset by i·v. For example, n=3 and
            // v=(0,0,2) give offsets 2, 4 and 6. Only sections are returned, with no side faces.
            List<Face> result = new List<Face>();
            result.Add(f);
            for (int i = 1; i <= n; i++)
            {
                Face F1 = new Face();
                for (int j = 0; j < f.EdgeList.Count; j++)
                {
                    Point3D Q1 = new Point3D(f.EdgeList[j].beginPoint.x + v.x * i, f.EdgeList[j].beginPoint.y + v.y * i, f.EdgeList[j].beginPoint.z + v.z * i);
                    Point3D Q2 = new Point3D(f.EdgeList[j].endPoint.x + v.x * i, f.EdgeList[j].endPoint.y + v.y * i, f.EdgeList[j].endPoint.z + v.z * i);
                    F1.EdgeList.Add(new Edge(Q1, Q2));
                }
                result.Add(F1);
            }
            return result;
        }

        //两面的链接n次形成体
        public List<Face> Strench(Face F1,Face F2,int n)
        {
            // Sections between F1 and F2 are made with the same loop ordering, normal matching and
            // rotation alignment as in LinkTwoFace.
            List<Face> result = new List<Face>();
            //获取到F1面上的线环s1，那面上环
            DealFacewithHole D1 = new DealFacewithHole();
            D1.GetHole(F1);
            List<Face> V1 = new List<Face>();
            //复制到V1；
            V1=Face.Copy(D1.HoleList);
            Face TempFace = new Face();
            //判断V1的面积是否有被分割成两部分，最大面放在后面
            if (V1.Count > 1 && Math.Abs(new Face().PolygonArea3D(V1[0])) < Math.Abs(new Face().PolygonArea3D(V1[1])))
            {
                TempFace = Face.Copy(V1[1]);
                V1[1] = V1[0];
                V1[0] = TempFace;
            }
            //获取到F2面上的线环s2，那面上环
            DealFacewithHole D2 = new DealFacewithHole();
            D2.GetHole(F2);
            List<Face> V2= new List<Face>();
            //复制到V2；
            V2 = Face.Copy(D2.HoleList);
            //判断V2的面积是否有被分割成两部分，最大面放在后面
            if (V2.Count > 1 && Math.Abs(new Face().PolygonArea3D(V2[0])) < Math.Abs(new Face().PolygonArea3D(V2[1])))
            {
                TempFace = Face.Copy(V2[1]);
                V2[1] = V2[0];
                V2[0]= TempFace;
            }

            //获得面的法矢
            for (int i = 0; i < V1.Count; i++)
            {
                Face f1 = new Face();
                Face f2 = new Face();
                f1 = Face.Copy(V1[i]);
                 f2 = Face.Copy(V2[i]);
                //得到面的法矢方向
                new Face().GetNormalOfFace(ref f1);
                new Face().GetNormalOfFace(ref f2);
                V1[i].Normal = f1.Normal;
                V2[i].Normal = f2.Normal;

                //判断法矢方向一致 
                if (Vector.Dot(V1[i].Normal, V2[i].Normal) < 0)
                {
                    Vector TempVector = new Vector(-V2[i].Normal.x, -V2[i].Normal.y, -V2[i].Normal.z);
                    V2[i] = Face.Copy(new Face().Negation(V2[i]));
                    V2[i].Normal = TempVector;
                }
            }

            //判断面的边线是否一一平行且同向
            
            for (int i = 0; i < V1.Count; i++)
            {
                for (int j = 0; j < V1[i].EdgeList.Count; j++)
                {
                    if (JudgeTwoEdges(V1[i].EdgeList[0], V2[i].EdgeList[j]))
                    {
                        if (judge(V1[i], V2[i], j))
                            V2[i] = Face.Copy(paixu(V2[i], j));
                       
                    }
                    
                }

            }
            
            Face F11 = new Face();
            Face F21 = new Face();
            for (int i = 0; i < V1.Count; i++)
            {
                for (int j = 0; j < V1[i].EdgeList.Count; j++)
                {
                    F11.EdgeList.Add(V1[i].EdgeList[j]);
                    F21.EdgeList.Add(V2[i].EdgeList[j]);
                }
            }

            //形成体
            result.Add(F11);
            for (int i = 1; i <= n; i++)
            {
                Face F = new Face();
                for (int j = 0; j < F11.EdgeList.Count; j++)
                {
                    // Section i sits at t = i/(n+1). The multiplication by 1.0 forces a
                    // floating-point division, because integer division would make every t zero.
                    // For example, n=3 gives t values of 0.25, 0.5 and 0.75.
                    Point3D p1_1 = F11.EdgeList[j].beginPoint + Convert.ToSingle(i * 1.0 / (n + 1)) * (F21.EdgeList[j].beginPoint - F11.EdgeList[j].beginPoint);
                    Point3D p1_2 = F11.EdgeList[j].endPoint + Convert.ToSingle(i * 1.0 / (n + 1)) * (F21.EdgeList[j].endPoint - F11.EdgeList[j].endPoint);
                    F.EdgeList.Add(new Edge(p1_1, p1_2));

                }

                result.Add(F);
            }
            result.Add(F21);
            
            
            return result;
        }

        //延伸进行n份，d表示距离
        public List<Face> Strench(Face f, Vector VofDirection,int d, int n)
        {
            List<Face> result = new List<Face>();
            result.Add(f);
            // Dividing by the direction's length makes each step exactly d long. For example,
            // direction (0,3,4) has length 5, so d=10 and i=2 give an offset of (0,12,16). A
            // zero-length direction makes the float division produce infinity or NaN.
            float vdlength = VofDirection.Length();
            for (int i = 1; i <= n; i++)
            {
                List<Edge> listedge = new List<Edge>();
                for (int j = 0; j < f.EdgeList.Count; j++)
                {
                    Point3D Q1 = new Point3D(f.EdgeList[j].beginPoint.x + VofDirection.x * i * d/vdlength, f.EdgeList[j].beginPoint.y + VofDirection.y * i * d/vdlength, f.EdgeList[j].beginPoint.z + VofDirection.z * i * d/vdlength);
                    Point3D Q2 = new Point3D(f.EdgeList[j].endPoint.x + VofDirection.x * i * d/vdlength, f.EdgeList[j].endPoint.y + VofDirection.y * i * d/vdlength, f.EdgeList[j].endPoint.z + VofDirection.z * i * d/vdlength);
                    listedge.Add(new Edge(Q1, Q2));
                }
                // Returns n+1 sections in total, starting with f itself.
                result.Add(new Face(listedge));
            }
            return result;
        }
        

        //将每一个面丢弃含线环，使每一个面块中都不包含线环;
        //将每一个面块中的所有边按顺序连接，使每一面块中的面法矢方向一致
        public void AdjestVolume(ref Volume V)
        {
            // Each face is rebuilt as a single face whose edge list joins all its GetHole loops in
            // order. Point3DList collects the begin points of those edges.
            for (int i = 0; i < V.FaceList.Count; i++)
            {
                Face f1 = new Face();
                DealFacewithHole d1 = new DealFacewithHole();
                d1.GetHole(V.FaceList[i]);
                for (int j = 0; j < d1.HoleList.Count; j++)
                {
                    for (int k = 0; k < d1.HoleList[j].EdgeList.Count; k++)
                    {
                        f1.EdgeList.Add(d1.HoleList[j].EdgeList[k]);
                        f1.Point3DList.Add(d1.HoleList[j].EdgeList[k].beginPoint);
                    }
                }
                //调整面的法矢方向；
                if (V.FaceList[i].HaveNormal)
                {
                    // A face that already has a normal keeps it, so orientations set by Negation
                    // or LinkTwoFace survive. Otherwise the normal is computed from the rebuilt
                    // edges.
                    f1.Normal = V.FaceList[i].Normal;
                    f1.HaveNormal = true;
                }
                else
                    new Face().GetNormalOfFace(ref f1);
                // V is never reassigned. The faces in V's list are replaced, so the caller's
                // volume object changes.
                V.FaceList[i] = Face.Copy(f1);
                
            }
        }

        //复制体函数
        public Volume Copy(Volume V)
        {
            // Only the faces are deep-copied. VolumeID, labelPts and EntityIndex are not carried
            // over to the copy.
            Volume U = new Volume();
            for (int i = 0; i < V.FaceList.Count; i++)
                U.FaceList.Add(Face.Copy(V.FaceList[i]));
            return U;
        }

         //对面进行分割
        public static void SplitPolygon(Face nodedata, Face now, ref Face subpos, ref Face subneg)
        {
            //首先获取两个面的法矢，
            if(!now.HaveNormal)
                new Face().GetNormalOfFace(ref now);
            // The signed values below use nodedata's plane through its first start point. They are
            // not normalized because only their signs and ratios are used.
            Face F1 = Face.Copy(nodedata);
            Face F2 = Face.Copy(now);

            List<Point3D> content = new List<Point3D>();
            for (int i = 0; i < F2.EdgeList.Count; i++)
            {
                //调整使得法矢向量向外，点在外部为正值。
                float a1 = Vector.Dot(new Vector(F1.EdgeList[0].beginPoint, F2.EdgeList[i].beginPoint), F1.Normal);
                float a2 = Vector.Dot(new Vector(F1.EdgeList[0].beginPoint, F2.EdgeList[i].endPoint), F1.Normal);
                //同为0，共面的情况，强制添加；
                if ((a1 == 0) && (a2 == 0))
                {
                    content.Add(F2.EdgeList[i].beginPoint);
                    content.Add(F2.EdgeList[i].endPoint);
                    continue;
                }
                //i点为0，j点大于0，只将i点添加到结果中
                else if ((a1 == 0) && (a2 != 0))
                {
                    content.Add(F2.EdgeList[i].beginPoint);
                    continue;
                }
                //i点大于0，j点为0，只将j点添加到结果中
                else if ((a1 != 0) && (a2 == 0))
                {
                    content.Add(F2.EdgeList[i].endPoint);
                    continue;
                }
                //i,j相对面异侧，则将求得交点添加到结果端点中。
                else if (((a1 < 0) && (a2 > 0)) || ((a1 > 0) && (a2 < 0)))
                {
                    // For edge endpoints with plane values a1 and a2 of opposite sign, t =
                    // a1/(a1−a2) places the crossing point. For example, a1 = −1 and a2 = 3 give t
                    // = 0.25, so the point is 0.75·begin + 0.25·end.
                    float temp = a1 / (a1 - a2);
                    Point3D P2 = ((1 - temp) * F2.EdgeList[i].beginPoint) + (temp * F2.EdgeList[i].endPoint);
                    content.Add(P2);
                    continue;
                }
            }

            //对content中的点进行排序，得到点内最大距离为排序好的边，则平面中可以分为两个部分。

            Point3D maxP1 = content[0];
            // Of the collected on-plane points, the two farthest apart form the cutting chord.
            // Duplicates added from shared endpoints are harmless because their distance is zero.
            // At least two points are needed.
            Point3D maxP2 = content[1];
            float maxLength = Point3D.Distance(maxP1, maxP2);
            for (int i = 0; i < content.Count; i++)
            {
                for (int j = i + 1; j < content.Count; j++)
                {
                    float currentLength = Point3D.Distance(content[i], content[j]);
                    if (currentLength > maxLength)
                    {
                        maxP1 = content[i];
                        maxP2 = content[j];
                        maxLength = currentLength;
                    }
                }
            }

            Edge edge = new Edge(maxP1, maxP2);
            Vector vector = new Vector(maxP1, maxP2);
            // The chord is oriented so that its cross product with the face normal points along
            // the node normal. Face.Intersection of F2 with this one-edge face becomes subneg.
            Vector temp_ = Vector.Cross(vector, F2.Normal);
            if (Vector.Dot(temp_, F1.Normal) < 0)
            {
                edge = new Edge(maxP2, maxP1);
            }
            Face F = new Face();
            F.EdgeList.Add(edge);
            F.Normal = F2.Normal;
            F.HaveNormal = true;
            //求得到的切割平面
            subneg = new Face().Intersection(F2, F);
            subneg.Normal = new Vector(now.Normal.x, now.Normal.y, now.Normal.z);
            subneg.HaveNormal = true;

            //赋值切割边线的起点和终点，为求得切割平面做准备;
            Point3D Q1 = new Point3D(edge.endPoint.x, edge.endPoint.y, edge.endPoint.z);
            Point3D Q2 = new Point3D(edge.beginPoint.x, edge.beginPoint.y, edge.beginPoint.z);

            Edge tempedge1 = new Edge(Q1, Q2);
            //赋值给多边形对象。
            F.EdgeList[0] = tempedge1;
            //求得另一面的切割面subpos；
            subpos = new Face().Intersection(F2, F);
            subpos.Normal = new Vector(now.Normal.x, now.Normal.y, now.Normal.z);
            subpos.HaveNormal = true;
        }



        /// <summary>
        /// 面对称
        /// </summary>
        /// <param name="pt">对称面上的一点</param>
        /// <param name="vt">对称面的法向量</param>
        /// <param name="ptList">点链</param>
        /// <returns>对称后的点链</returns>
        public  List<Point3D> SymmetryByFace(Point3D pt, Vector vt, List<Point3D> ptList)
        {
            // An empty input returns null, not an empty list.
            if (ptList.Count == 0)
            {
                return null;
            }
            else
            {
                List<Point3D> newPtLst = new List<Point3D>();
                for (int i = 0; i < ptList.Count; i++)
                {
                    Vector v1 = new Vector(pt, ptList[i]);
                    // Each point is reflected as p' = p − 2·((p−pt)·vt / vt·vt)·vt. For example,
                    // pt at the origin, vt = (0,0,2) and p = (1,2,3) give k = 6/4 = 1.5, v2 =
                    // (0,0,3) and p' = (1,2,−3). A zero vt divides by zero.
                    float k = Vector.Dot(v1, vt) / Vector.Dot(vt, vt);
                    Vector v2 = new Vector(k * vt.x, k * vt.y, k * vt.z);
                    Point3D pt1 = new Point3D(ptList[i].x - 2 * v2.x, ptList[i].y - 2 * v2.y, ptList[i].z - 2 * v2.z);
                    newPtLst.Add(pt1);
                }
                return newPtLst;
            }
        }

        public Volume MoveCopyByFace(Volume v1, Vector normal, float Dis)
        {
            // An empty volume returns null, not an empty volume.
            if (v1.FaceList.Count == 0)
            {
                return null;
            }
            else
            {
                Volume vol = new Volume();
                // The normal is made unit length, so Dis is the exact distance of the translation.
                normal.Normalize();
                foreach (Face f in v1.FaceList)
                {
                    List<Edge> edgelst = new List<Edge>();
                    for (int i = 0; i < f.EdgeList.Count; i++)
                    {
                        Edge e = f.EdgeList[i];
                        // Both endpoints of each edge are moved by Dis·normal. The face's point
                        // list and normal are then rebuilt from the moved edges.
                        e = new Edge((e.beginPoint + Dis * normal), (e.endPoint + Dis * normal));
                        edgelst.Add(e);
                    }
                    Face f1 = new Face(edgelst);

                    f1.GetPointList();
                    f1.GetNormalOfFace(ref f1);
                    vol.FaceList.Add(f1);
                }
                return vol;
            }
        }

        //生成标签
        public void GetLabelPts(int endIndex)
        {
            // For faces 1 to endIndex−1 (face 0 is skipped), two lines are formed: one joining the
            // start points of edges 0 and 2, the other joining their end points. Their
            // intersection is pushed along the face normal by a fiftieth of the two lengths
            // combined; for example, lengths 10 and 10 give 0.4. Each face needs at least three
            // edges.
            labelPts = new List<Point3D>();

           for(int i=1;i<endIndex;i++)
           {
               Edge E1 = new Edge(FaceList[i].EdgeList[0].beginPoint, FaceList[i].EdgeList[2].beginPoint);
               Edge E2 = new Edge(FaceList[i].EdgeList[0].endPoint, FaceList[i].EdgeList[2].endPoint);
               float distance = (E1.Length + E2.Length) / 50;
               Point3D pt = Point3D.Move(Edge.GetIntersectedPt(E1, E2), FaceList[i].Normal, distance);
               labelPts.Add(pt);
           }
        }

        //体延申
        public void VolumeExpand(int count,float distance,Vector vector)
        {
            if (count == 1)
                return;
            // Written as !(distance > 0) so that a NaN distance throws along with zero and
            // negative ones.
            if (!(distance > 0))
                throw new Exception("未定义扩展距离!");
            // The span from the first copy to the last. For example, count 3 and distance 5 give
            // 10.
            float distanceFrom0To = distance * (count - 1);//两个图元间的距离
            Vector vector1 = -(distanceFrom0To / 2.0f) * Vector.Copy(vector);
            // The faces are first shifted backward by half the span times the length of vector.
            // With a unit vector (1,0,0) and a span of 10, the shift is −5.
            List<Face> res = MoveCopyByFace(this, vector1, vector1.Length()).FaceList;
            // A deep copy of the shifted faces is taken before res grows. Without it, new
            // Volume(res) would share res, and the AddRange calls below would feed back into their
            // own source.
            Volume v = Copy(new Volume(res));
            //将缩放的方向取反
            vector1 = -vector1;
            vector1.Normalize();
            // Copy i is shifted forward by distance·i along the unit vector. In the example,
            // copies land at −5, 0 and +5, centred on the original.
            for (int i = 1; i < count; i++)
            {
                Vector v1 = distance * i * vector1;
                res.AddRange(MoveCopyByFace(v, v1, v1.Length()).FaceList);
            }
            // FaceList now holds count copies of every face.
            FaceList = res;
        }

        public  List<Edge> GetVolumeFrame()
        {
            // Every face's edges are concatenated in order, so an edge shared by two faces appears
            // once for each face that holds it.
            List<Edge> listEdge = new List<Edge>();
            foreach (Face face in FaceList)
            {
                listEdge.AddRange(face.EdgeList);
            }
            return listEdge;
        }

    }

      
}
