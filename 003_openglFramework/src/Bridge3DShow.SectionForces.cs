/*
 * Computes the internal forces on a rectangular section through one member, and draws that
 * section's stress field. The section is cut through the member's subdivided cells in
 * SubdivisionCells[kN], and each cut polygon is split into triangles. GetInforce integrates
 * stresses over those triangles; when there are none, it reads beam end forces instead. ProSection
 * builds the same triangles, rotates and colours them, and loads them into an OpenGL control. Both
 * share the _Isaddzz flag, which picks results with or without self-weight, and ProSection also
 * reads stressMax/stressMin. The rest are helpers for dead and alive cell ids, removing duplicate
 * nodes and cells, and a recursive adjacency search, plus small data holders.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Geometry;
using System.Drawing;
using System.Xml.Serialization;

namespace openglFramework
{
    public partial class Bridge3DShow
    {
        /// <summary>
        /// 获得杆系单元截面积分内力（轴力，剪力，弯矩，扭矩）
        /// </summary>
        /// <param name="Rezult">1*6矩阵，依次为轴力，Ｙ向剪力,Ｘ向弯矩，Ｘ向剪力，Ｙ向弯矩，Ｚ向弯矩</param>
        /// <param name="step">计算步索引</param>
        /// <param name="isOS">true为单梁计算结果，false为组合梁计算结果</param>
        private bool GetInforce(int kN, Geometry.Point3D pt, Geometry.Vector XDir, Geometry.Vector NDir, double Hight, double Length, out double[] Rezult, int step, bool isOS)
        {
            // Assigned first so the out parameter holds an empty array on every early return with
            // false; it is replaced by ReVal only at the end.
            Rezult = new double[0];


            // Slots follow the documented order: 0 axial, 1 Qy, 2 Myy, 3 Qz, 4 Mzz, 5 Mx; they
            // stay zero if no branch fills them.
            double[] ReVal = new double[6] { 0, 0, 0, 0, 0, 0 };
            bool Is = false;
            StressIntegral si = new StressIntegral();
            Rectangular rectfa = new Rectangular(pt, XDir, NDir, Hight, Length);
            List<TriangularFace> Tris = new List<TriangularFace>();

            // The Dictionary indexer throws KeyNotFoundException when kN has no subdivision entry.
            Dictionary<int, Cell> Cells = SubdivisionCells[kN];
            foreach(var ce in Cells.Keys)
            {
                List<Node> nodes = new List<Node>();
                Cell c = new Cell();
                Cells.TryGetValue(ce, out c);
                // A single cell whose intersection fails aborts the whole calculation. Polygons
                // with fewer than 3 or more than 6 nodes add no triangles and are silently
                // skipped.
                if (c.RecFaceinsertofCell(rectfa, out nodes))
                {
                    if (nodes.Count == 3)
                    {
                        #region 3个顶点的平面三角形求解积分截面内力
                        TriangularFace ins1 = new TriangularFace(nodes, Color.Red);
                        Tris.Add(ins1);
                        #endregion

                    }
                    else if (nodes.Count == 4)
                    {
                        #region 4个顶点的平面四边形求截面内力
                        // The quadrilateral is split along the diagonal nodes[0]-nodes[2], which
                        // relies on the nodes being ordered around the polygon.
                        TriangularFace ins1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Red);
                        Tris.Add(ins1);
                        TriangularFace ins2 = new TriangularFace(nodes[2], nodes[3], nodes[0], Color.Red);
                        Tris.Add(ins2);
                        #endregion
                    }
                    else if (nodes.Count == 5)
                    {
                        #region 5个顶点的平面五边形求截面内力
                        // Fan from node 0: (0,1,2), (0,2,3), (0,3,4) covers the pentagon with
                        // three triangles.
                        TriangularFace ins1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Red);
                        Tris.Add(ins1);
                        TriangularFace ins2 = new TriangularFace(nodes[0], nodes[2], nodes[3], Color.Red);
                        Tris.Add(ins2);
                        TriangularFace ins3 = new TriangularFace(nodes[0], nodes[3], nodes[4], Color.Red);
                        Tris.Add(ins3);
                        #endregion
                    }
                    else if (nodes.Count == 6)
                    {
                        #region 6个顶点的平面六边形上求解截面积分内力
                        // Triangle (0,1,2), then a fan from node 2: (2,3,4), (2,4,5), (2,5,0),
                        // giving four triangles that cover the hexagon.
                        TriangularFace ins1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Red);
                        Tris.Add(ins1);
                        TriangularFace ins2 = new TriangularFace(nodes[2], nodes[3], nodes[4], Color.Red);
                        Tris.Add(ins2);
                        TriangularFace ins3 = new TriangularFace(nodes[2], nodes[4], nodes[5], Color.Red);
                        Tris.Add(ins3);
                        TriangularFace ins4 = new TriangularFace(nodes[2], nodes[5], nodes[0], Color.Red);
                        Tris.Add(ins4);
                        #endregion
                    }
                }
                else
                {
                    MessageBox.Show("单元区域剖分错误!", "结果查询模块");
                    return false;
                }
            }
            #region 截面内力计算结果必须是精确的，不能保留近似值
            // CancelTris runs on the triangle list before the empty check and before any integral
            // reads it.
            StressIntegral.CancelTris(Tris);
            #endregion

            // An empty triangle list means the cut crossed no subdivided solid, so the code falls
            // back to beam or cable results.
            if (Tris.Count != 0)
            {
                // Integrated values are scaled by 1/1000, so 2500 becomes 2.5; axial force takes
                // FStresses unless _Isaddzz (with self-weight) is set, while torque below uses
                // the isOS argument.
                double Naxial = si.Axialforce(Tris, step, !_Isaddzz) / 1000.0f;
                // Qy integrates along the face's Y axis with the flag true, and Qz along its X
                // axis with false; note Qy goes to slot 1 and Qz to slot 3.
                double Qy = si.Shear(Tris, step, rectfa.Yaxis, true) / 1000.0f;
                double Qz = si.Shear(Tris, step, rectfa.Xaxis, false) / 1000.0f;

                #region 计算平面理论底点处的积分内力
                // Both moments are taken with respect to bo, the bottom point computed from the
                // profile nodes of the cut triangles, together with the face origin pt.
                List<Node> o = si.GetProfileNodes(Tris);
                Point3D bo = si.GetPlaneBottomPt(o);
                // The moment about the face X axis fills slot 2, and the one about the Y axis
                // (next) fills slot 4.
                double Myy = si.Moment(Tris, rectfa.Xaxis, pt, bo) / 1000.0f;


                double Mzz = si.Moment(Tris, rectfa.Yaxis, pt, bo) / 1000;

                #endregion

                // The only use of isOS: it picks single-beam or composite-beam stresses for the
                // torque.
                double Mx = si.torque(Tris, rectfa.Xaxis, pt, step, isOS) / 1000.0f;

                ReVal[0] = Naxial;
                ReVal[1] = Qy;
                ReVal[2] = Myy;
                ReVal[3] = Qz;
                ReVal[4] = Mzz;
                ReVal[5] = Mx;

                Is = true;
            }
            else
            {
                #region 积分域没有剖分单元时求解杆、索件截面积分内力
                // If GetAimBeam finds no beam at pt, Is stays false and a zero-filled ReVal is
                // returned with false.
                if (BeamList.Count != 0)
                {
                    Beam b = new Beam();
                    if (GetAimBeam(pt, ref b))
                    {
                        Is = true;
                        // With _Isaddzz, Forces is read, otherwise FForces, both at the same step.
                        // Mapping: T_Force→axial, S_Force→slot 1, R_Moment→slot 2, R_Force→slot 3,
                        // S_Moment→slot 4, T_Moment→slot 5. These values are not divided by 1000
                        // as the integrated ones are.
                        if (_Isaddzz)
                        {
                            ReVal[0] = b.EndNode.Forces[step].T_Force;//组合梁
                            ReVal[1] = b.EndNode.Forces[step].S_Force;
                            ReVal[2] = b.EndNode.Forces[step].R_Moment;
                            ReVal[3] = b.EndNode.Forces[step].R_Force;
                            ReVal[4] = b.EndNode.Forces[step].S_Moment;
                            ReVal[5] = b.EndNode.Forces[step].T_Moment;
                        }
                        else
                        {
                            ReVal[0] = b.EndNode.FForces[step].T_Force;
                            ReVal[1] = b.EndNode.FForces[step].S_Force;
                            ReVal[2] = b.EndNode.FForces[step].R_Moment;
                            ReVal[3] = b.EndNode.FForces[step].R_Force;
                            ReVal[4] = b.EndNode.FForces[step].S_Moment;
                            ReVal[5] = b.EndNode.FForces[step].T_Moment;
                        }
                    }
                }
                else if (Shelllist.Count != 0)
                {
                    //板壳单元截面内力计算尚无法实现
                    MessageBox.Show("板壳单元截面内力计算尚未开发!", "结果查询模块");
                    return false;
                }
                else
                {
                    MessageBox.Show("截面内力计算有误！没有获得剖分三角形单元", "结果查询模块");
                    return false;
                }
                #endregion
            }
            Rezult = ReVal;
            return Is;
        }

        /// <summary>
        /// Returns the ids in LastAlive that are missing from alives, in LastAlive order; e.g.
        /// LastAlive {1,2,3,4}, alives {1,3} gives {2,4}. Each check is a linear List.Contains, and
        /// a duplicate in LastAlive is reported twice.
        /// </summary>
        public List<int> GetDeadCellIndex(List<int> LastAlive, List<int> alives)
        {
            List<int> deadIndexs = new List<int>();
            foreach (int i in LastAlive)
            {
                if (!alives.Contains(i))
                {
                    deadIndexs.Add(i);
                }
            }
            return deadIndexs;
        }

        /// <summary>
        /// Cell ids are 1-based, so a CellList of 3 gives {1,2,3}; an empty CellList gives an empty
        /// list.
        /// </summary>
        public List<int> GetInitialAliveCells()
        {
            List<int> alives = new List<int>();
            int _index = 0;
            while (_index < this.CellList.Count)
            {
                alives.Add(_index + 1);
                _index += 1;
            }
            return alives;
        }

        /// <summary>
        /// 剖分截面内力计算用的面片，合并共顶点的节点
        /// </summary>
        public static List<Node> TreatNode(List<Node> nodes)
        {
            // An empty input shows a message and returns null, so callers must handle null.
            List<Node> nRemains;
            if (nodes.Count == 0)
            {
                MessageBox.Show("剖面与模型体没有交点！", "结果查询模块");
                return null;
            }
            else
            {
                // GetRange makes a shallow copy: removals leave the caller's list intact, but the
                // Node objects are shared, so the NodeID renumbering below also changes them.
                nRemains = nodes.GetRange(0, nodes.Count);
            }

            for (int i = 0; i < nRemains.Count; i++)
            {
                for (int j = i + 1; j < nRemains.Count; j++)
                {
                    // Positions are compared with ==, and the first occurrence survives. j-- after
                    // RemoveAt re-tests the element that shifted into slot j.
                    if (nRemains[i].PosOrigin == nRemains[j].PosOrigin)
                    {
                        nRemains.RemoveAt(j);
                        j--;
                    }
                }
                // Numbering happens after all later duplicates of node i are removed, giving
                // consecutive 1-based ids; positions A,B,A,C become A=1, B=2, C=3.
                nRemains[i].NodeID = i + 1;
            }
            return nRemains;
        }
        /// <summary>
        /// 对有效的单元去除掉相交的相同单元，因为每个单元在剖分区域的时候必须出现在多个区域被多次积分
        /// </summary>
        private List<Cell> TreatCell(List<Cell> Cells)
        {
            // Same duplicate removal as TreatNode but keyed on CellID; an empty list returns null
            // without a message, and the first cell with each id is kept.
            List<Cell> nRemains;
            if (Cells.Count == 0)
            {
                return null;
            }
            else
            {
                nRemains = new List<Cell>();
                nRemains = Cells.GetRange(0, Cells.Count);
            }

            for (int i = 0; i < nRemains.Count; i++)
            {
                for (int j = i + 1; j < nRemains.Count; j++)
                {
                    if (nRemains[i].CellID == nRemains[j].CellID)
                    {
                        nRemains.RemoveAt(j);
                        j--;
                    }
                }
            }
            return nRemains;
        }

        /// <summary>
        /// 递归计算平面截开的单元区域，去除相交单元，将想关联的相交单元完全放入到确认倒相交单元内
        /// </summary>
        public void GetAdjacentcells(Cell aimcel, Geometry.Face pl)
        {

            // insecnum is a shared field bumped on every call, and it sets where the recursion
            // below starts scanning ProCelllist.
            List<Cell> tempcellist = new List<Cell>();
            insecnum++;
            for (int j = 1; j < CellList.Count + 1; j++)
            {
                if (CellList[j].IsAdjacentcell(aimcel))
                {
                    tempcellist.Add(CellList[j]);
                }
            }
            for (int c = 0; c < tempcellist.Count; c++)
            {
                // IsInsect marks a cell as collected, so each intersecting cell enters ProCelllist
                // at most once, which is what ends the recursion.
                if (tempcellist[c].IsCellIntersectofPlane(pl) && !tempcellist[c].IsInsect)
                {
                    tempcellist[c].IsInsect = true;
                    ProCelllist.Add(tempcellist[c]);
                }
            }
            // ProCelllist.Count is re-read on each pass, so cells appended by deeper calls are
            // also covered.
            for (int i = insecnum; i < ProCelllist.Count; i++)
            {
                GetAdjacentcells(ProCelllist[i], pl);
            }

        }

        /// <summary>
        /// 截面内力计算结果可视化，按钮事件中调用
        /// </summary>
        public bool ProSection(int kN, Rectangular aimFace, StressType sType, int step, OpenGLControlProfessional OpenGLDuanMian)
        {
            try
            {
                bool isTrue = false;
                double[] limit = new double[3];
                // The colour range is scaled by 1/1000 to match the force values; sType's integer
                // value selects the array slot.
                OpenGLDuanMian.StressMax = Convert.ToDouble(stressMax[Convert.ToInt32(sType)] / 1000.0f);
                OpenGLDuanMian.StressMin = Convert.ToDouble(stressMin[Convert.ToInt32(sType)] / 1000.0f);
                // Every cut node is rotated by the angle between the face normal and global Y,
                // about their cross product, so the drawn section is re-oriented relative to Y.
                float anglez = Vector.AngleOfTwoVectors(aimFace.Normal, new Vector(0f, 1f, 0f));
                Vector centraln = Vector.Cross(aimFace.Normal, new Vector(0f, 1f, 0f));
                List<TriangularFace> tris = new List<TriangularFace>();
                if (SubdivisionCells.Count != 0)
                {
                    Dictionary<int, Cell> aimCells = new Dictionary<int, Cell>();
                    // If kN is absent, TryGetValue leaves aimCells null; the Count access then
                    // throws, and the catch reports the message and returns false.
                    SubdivisionCells.TryGetValue(kN, out aimCells);
                    if (aimCells.Count != 0)
                    {
                        foreach (int ke in aimCells.Keys)
                        {
                            List<Node> nodes = new List<Node>();
                            Cell c = new Cell();
                            aimCells.TryGetValue(ke, out c);
                            if (c.RecFaceinsertofCell(aimFace, out nodes))
                            {
                                foreach (Node node in nodes)
                                {
                                    // The rotation overwrites PosOrigin on the cut nodes in place
                                    // before they are coloured and triangulated.
                                    node.PosOrigin = Point3D.GetRotatedPt(anglez, centraln, node.PosOrigin);
                                }
                                if (nodes.Count > 2)
                                {
                                    for (int x = 0; x <= nodes.Count - 1; x++)
                                    {
                                        // Colours use the unscaled stressMax/stressMin for this
                                        // stress type and step, plus _Isaddzz; only polygons of 3
                                        // or more nodes are coloured.
                                        nodes[x].UpdateColor(sType, step, Convert.ToDouble(stressMax[Convert.ToInt32(sType)]), Convert.ToDouble(stressMin[Convert.ToInt32(sType)]), _Isaddzz);
                                    }
                                }
                                if (nodes.Count == 3)
                                {
                                    TriangularFace t1 = new TriangularFace(nodes, Color.Red);
                                    tris.Add(t1);
                                }
                                else if (nodes.Count == 4)
                                {
                                    #region 体内面积节点为四面的情况
                                    TriangularFace t1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Red);
                                    tris.Add(t1);
                                    TriangularFace t2 = new TriangularFace(nodes[2], nodes[3], nodes[0], Color.Red);
                                    tris.Add(t2);
                                    #endregion
                                }
                                else if (nodes.Count == 5)
                                {
                                    #region 体内面积节点为五面的情况
                                    TriangularFace t1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Red);
                                    tris.Add(t1);
                                    TriangularFace t2 = new TriangularFace(nodes[0], nodes[2], nodes[3], Color.Red);
                                    tris.Add(t2);
                                    TriangularFace t3 = new TriangularFace(nodes[0], nodes[3], nodes[4], Color.Red);
                                    tris.Add(t3);
                                    #endregion
                                }
                                else if (nodes.Count == 6)
                                {
                                    #region 体内面积节点为六面的情况
                                    TriangularFace t1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Red);
                                    tris.Add(t1);
                                    TriangularFace t2 = new TriangularFace(nodes[2], nodes[3], nodes[4], Color.Red);
                                    tris.Add(t2);
                                    TriangularFace t3 = new TriangularFace(nodes[2], nodes[4], nodes[5], Color.Red);
                                    tris.Add(t3);
                                    TriangularFace t4 = new TriangularFace(nodes[2], nodes[5], nodes[0], Color.Red);
                                    tris.Add(t4);
                                    #endregion
                                }
                            }
                        }
                    }
                    else
                    {
                        MessageBox.Show("没有获得剖分单元", "结果查询模块");
                        return false;
                    }
                }
                else
                {
                    MessageBox.Show("没有获得积分域！", "结果查询模块");
                    return false;
                }
                #region 计算三角形应力场图
                StressIntegral.CancelTris(tris);
                #endregion

                #region 绘制截面应力场图形

                // After Clear, each triangle's key is the current entity count, so keys run
                // 0,1,2,… and each triangle records its own key.
                OpenGLDuanMian.entities.Clear();
                foreach (TriangularFace tri in tris)
                {
                    tri.TriangulurFaceInEntityID = OpenGLDuanMian.entities.Count;
                    if (!OpenGLDuanMian.entities.ContainsKey(tri.TriangulurFaceInEntityID))
                    {
                        OpenGLDuanMian.entities.Add(tri.TriangulurFaceInEntityID, tri);
                    }
                }

                #endregion

                // Success means at least one triangle was drawn.
                if (tris.Count != 0)
                {
                    isTrue = true;
                }
                else
                {
                    isTrue = false;

                }


                return isTrue;
            }
            catch (Exception ex)
            {
                // Any exception during the cut or drawing is shown to the user, and the method
                // returns false.
                MessageBox.Show(ex.Message, "结果查询模块");
                return false;
            }
        }
    }

    /// <summary>
    /// 每步计算完成之后都会判单存亡单元是否发生了改变，如果改变了按下面的类型存储下来，
    /// 用作后期杀单元可视化的更新计算
    /// </summary>
    public class CellDeadTime
    {
        /// <summary>
        /// Step at which the listed cells died.
        /// </summary>
        public int DeadTime;//按步记录，第一个单元按第０步记录
        /// <summary>
        /// Stored by reference; the caller's list is not copied.
        /// </summary>
        public List<int> CellDeadIndexs;

        public CellDeadTime(int step, List<int> cellDeadIndexs)
        {
            this.DeadTime = step;
            this.CellDeadIndexs = cellDeadIndexs;
        }

    }
    /// <summary>
    /// Holds one constraint: a position, a degree-of-freedom direction and an id.
    /// </summary>
    public class FEMConstraint
    {
        public Point3D Pos;//一个二维面的绝对坐标
        public Vector Direct;//自由度方向
        public int ConstraintID; 
        public FEMConstraint(Vector _dir, Point3D pos, int _ID)
        {
            Pos = pos;
            Direct = _dir;
            ConstraintID = _ID;
        }
    }
    [Serializable()]public class SeriesForIndex
    {
        /// <summary>
        /// Starts empty and is filled by code outside this class; the two bounds give the y range
        /// the cells are gathered for.
        /// </summary>
        public List<Cell> CellsInRange;//该范围内包含的单元
        public double y_range_max;//实际的统计范围
        public double y_range_min;//实际的统计范围
        public SeriesForIndex(double _ymax, double _ymin)
        {
            y_range_max = _ymax;
            y_range_min = _ymin;
            CellsInRange = new List<Cell>();
        }
    }
    [Serializable()]public class GaussPoint
    {
        public StressVector stress;//该高斯点处的应力矢量
        public Point3D Pos;//该积分点的位置
        public int NodeID;//高斯点位于某个结点
        public GaussPoint(Point3D _pos, StressVector _sv, int nodeid)
        {
            this.Pos = _pos;
            this.stress = _sv;
            this.NodeID = nodeid;
        }
        public GaussPoint()
        { }
        /// <summary>
        /// Swaps the two caller variables through ref; only the references change places, and the
        /// GaussPoint objects themselves are untouched.
        /// </summary>
        public static void ChangePos(ref GaussPoint a, ref GaussPoint b)
        {
            GaussPoint ct = new GaussPoint();
            ct = a;
            a = b;
            b = ct;
        }
    }
    /// <summary>
    /// 平面框图
    /// </summary>
    [Serializable()]
    public class Plane3D : EntityProfessional
    {
        public Point3D OrignPt;//平面初始点
        public Vector normal;//平面法向
        /// <summary>
        /// Leaves OrignPt and normal at their defaults until assigned.
        /// </summary>
        public Plane3D()
        {
        }
        public Plane3D(Point3D pt, Vector normal)
        {
            this.OrignPt = pt;
            this.normal = normal;
        }
    }
}
