/*
 * Turns the Gauss-point stresses of 8-node hexahedral cells into nodal forces, then sums those
 * forces over section nodes to give shear, axial force and moment. GetNodeForces or
 * GetAbaqus_NodeForces integrates B-transpose times stress times the Jacobian determinant at eight
 * Gauss points, using GetJacobiValue or GetAbaqus_JacobiValue for det J and the global
 * shape-function derivatives. The result for each node is stored in its Fxlist, Fylist and Fzlist
 * under the cell's CellID. GetIntersectedNodeForces later reads these entries through
 * AverageNodeForces and interpolates a force at a section point, so a cell's node forces must be
 * computed before its section point is processed. ShearZForce, ShearYForce, AxialForce and Moment
 * then total every stored entry of the section nodes, with Moment weighting each node by a signed
 * distance from NodesDispNeutrulaxis.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Geometry;
using System.Windows.Forms;

namespace openglFramework
{
    /// <summary>
    /// None of the methods below read the fields of this class; each works only on its arguments,
    /// and results persist only in the force lists of the nodes it is given.
    /// </summary>
    public class NodesStressIntegral
    {
        public Point3D PlaneCenterPt;  //截面上点的中心坐标
        public Point3D PlaneBottomPt;  //截面中的底部点坐标
        public System.Collections.ArrayList entities = new System.Collections.ArrayList();
        public NodesStressIntegral()
        {
            PlaneCenterPt = new Point3D();
            PlaneBottomPt = new Point3D();
        }
        /// <summary>
        /// 求积分前将此三角形与之前的三角形相互抵消
        /// </summary>
        /// <param name="Trianglelist"></param>
        public void CancelTriangles(List<TriangularFace> Trianglelist)
        {
            if (Trianglelist.Count == 0)
                return;
            // Keeps the first of each group of triangles equal under == and removes the later
            // ones. RemoveAt shifts later items down, so j-- checks the same index again; for
            // example [A, B, A, A] becomes [A, B].
            for (int i = 0; i < Trianglelist.Count; i++)
            {
                for (int j = i + 1; j < Trianglelist.Count; j++)
                {
                    if (Trianglelist[i] == Trianglelist[j])
                    {
                        Trianglelist.RemoveAt(j);
                        j--;
                    }
                }
            }
        }
        //得到任意一三角形面积
        public float GetTreArea(TriangularFace tri)
        {
            // The area is half the product of the three-argument Distance and the length of edge
            // n2–n3.
            float SideA = Point3D.Distance(tri._n1.PosOrigin, tri._n2.PosOrigin, tri._n3.PosOrigin);
            float SideB = Point3D.Distance(tri._n2.PosOrigin, tri._n3.PosOrigin);
            float S = 0.5F * SideA * SideB;
            return S;
        }
        //求任意一个三角形重心
        private Point3D TriangleCenter(TriangularFace tri)
        {
            Point3D point = new Point3D();
            // 0.33333334F is the float nearest 1/3, so this is the mean of the three vertices.
            point = 0.33333334F * (tri._n1.PosOrigin + tri._n2.PosOrigin + tri._n3.PosOrigin);
            return point;
        }

        /// <summary>
        /// 得到一个图型的形心坐标
        /// </summary>
        /// <param name="Trianglelist"></param>
        /// <returns></returns>
        public Point3D ProfileCenter(List<TriangularFace> Trianglelist)
        {
            Point3D center = new Point3D();
            float count1 = 0;
            float count2 = 0;
            float count3 = 0;
            float Sum = 0.0F;
            // Builds an area-weighted centroid. Triangles with area 1 at centroid x = 0 and area 3
            // at centroid x = 4 give (0·1 + 4·3) / 4 = 3. For an empty list Sum stays 0 and each
            // float division is 0/0, which is NaN.
            foreach (TriangularFace tri in Trianglelist)
            {
                float triArea = GetTreArea(tri);
                Point3D CenterPt = TriangleCenter(tri);

                count1 += CenterPt.x * triArea;
                count2 += CenterPt.y * triArea;
                count3 += CenterPt.z * triArea;
                Sum += triArea;
            }
            center = new Point3D(count1 / Sum, count2 / Sum, count3 / Sum);
            return center;
        }
     
        /// <summary>
        /// 输入做混凝土结果时得到的分子体数据
        /// </summary>
        /// <param name="Subcells"></param>
        public List<Node> GetSubcellsNodes(Dictionary<int, Cell> Subcells)
        {
            List<Node> allnodes = new List<Node>();
            // Appends every cell's nodes in key order with no merging, so a node shared by several
            // cells appears once per cell; RemoveRepeatNodes can collapse such repeats by
            // position.
            foreach (int ID in Subcells.Keys)
            {
                Cell cell;
                Subcells.TryGetValue(ID, out cell);
                for (int i = 0; i < cell.NodeList.Count; i++)
                {
                    allnodes.Add(cell.NodeList[i]);
                }
            }
            return allnodes;
        }
        public Point3D GetPlaneCenterPt(List<Node> profileNodes)
        {
            Point3D center = new Point3D();
            int i = 0;
            while (i < profileNodes.Count)
            {
                // Each position is divided by the count before it is added, so the total is the
                // mean; nodes at x = 0 and x = 2 add 0 and 1, giving 1. An empty list skips the
                // loop and returns the default Point3D.
                center += profileNodes[i].PosOrigin / profileNodes.Count;
                i++;
            }
            return center;
        }
        /// <summary>
        /// 得到截面的底部中心
        /// </summary>
        /// <param name="profileNodes"></param>
        /// <returns></returns>
        public Point3D GetPlaneBottomPt(List<Node> profileNodes)
        {
            Point3D BottomPt = new Point3D();
            List<Point3D> listx = new List<Point3D>();
            List<Point3D> listy = new List<Point3D>();
            List<Point3D> listz = new List<Point3D>();
            // 1e12f acts as the starting maximum for each search. Each minimum is found in its own
            // pass, and a second pass collects the nodes that match it exactly. An empty list
            // leaves all three lists empty, and the default BottomPt is returned.
            float xMin = 1e12f;
            float yMin = 1e12f;
            float zMin = 1e12f;
            for (int i = 0; i < profileNodes.Count; i++)
            {
                if (profileNodes[i].PosOrigin.x < xMin)
                    xMin = profileNodes[i].PosOrigin.x;
            }
            foreach (Node node in profileNodes)
            {
                if (node.PosOrigin.x == xMin)
                    listx.Add(node.PosOrigin);
            }
            for (int i = 0; i < profileNodes.Count; i++)
            {
                if (profileNodes[i].PosOrigin.y < yMin)
                    yMin = profileNodes[i].PosOrigin.y;
            }
            foreach (Node node in profileNodes)
            {
                if (node.PosOrigin.y == yMin)
                    listy.Add(node.PosOrigin);
            }
            for (int i = 0; i < profileNodes.Count; i++)
            {
                if (profileNodes[i].PosOrigin.z < zMin)
                    zMin = profileNodes[i].PosOrigin.z;
            }
            foreach (Node node in profileNodes)
            {
                if (node.PosOrigin.z == zMin)
                    listz.Add(node.PosOrigin);
            }

            // This looks for a node that attains the minimum x, y and z at the same time. If
            // several do, the last match wins. If none does, the corner of the minima is returned.
            if (listx.Count > 0 && listy.Count > 0 && listz.Count > 0)
                BottomPt = new Point3D(xMin, yMin, zMin);
            for (int i = 0; i < listx.Count; i++)
            {
                for (int j = 0; j < listy.Count; j++)
                {
                    for (int k = 0; k < listz.Count; k++)
                    {
                        if (listx[i] == listy[j])
                        {
                            if (listz[k] == listx[i])
                                BottomPt = listx[i];
                        }
                    }
                }
            }
            return BottomPt;
        }
        /// <summary>
        /// 求Jacobi行列式,局部坐标转变为整体坐标的行列式
        /// </summary>
        /// <param name="U"></param>
        /// <param name="V"></param>
        /// <param name="W"></param>
        /// <param name="NodePoints"></param>
        /// <returns></returns>
        public List<float> GetJacobiValue(float U, float V, float W, List<Node> NodePoints)
        {
            List<float> Doc = new List<float>();
            // Each entry is half of a node's local coordinate of ±1. Node 0 is at (1,1,1), node 1
            // at (−1,1,1), node 2 at (−1,−1,1) and node 3 at (1,−1,1); nodes 4–7 repeat these at W
            // = −1. NodePoints must follow this order and hold at least eight nodes.
            float[] NodePointU = new float[8] { 0.5f, -0.5f, -0.5f, 0.5f, 0.5f, -0.5f, -0.5f, 0.5f };
            float[] NodePointV = new float[8] { 0.5f, 0.5f, -0.5f, -0.5f, 0.5f, 0.5f, -0.5f, -0.5f };
            float[] NodePointW = new float[8] { 0.5f, 0.5f, 0.5f, 0.5f, -0.5f, -0.5f, -0.5f, -0.5f };
            float[,] X = new float[3, 8];
            for (int i = 0; i < 8; i++)
            {
                X[0, i] = NodePoints[i].PosOrigin.x;
            }
            for (int i = 0; i < 8; i++)
            {
                X[1, i] = NodePoints[i].PosOrigin.y;
            }
            for (int i = 0; i < 8; i++)
            {
                X[2, i] = NodePoints[i].PosOrigin.z;
            }
            float[,] dNdS = new float[3, 8];
            float[,] J = new float[3, 3];
            float[,] invJ = new float[3, 3];
            float[,] dNdX = new float[3, 8];
            for (int i = 0; i < 8; i++)
            {
                // The shape function of node i is (0.5+u_iU)(0.5+v_iV)(0.5+w_iW), so its
                // U-derivative drops the first factor and keeps u_i. At the centre U = V = W = 0,
                // node 0 gets 0.5·0.5·0.5 = 0.125 in each row.
                dNdS[0, i] = Convert.ToSingle(NodePointU[i] * (0.5 + NodePointV[i] * V) * (0.5 + NodePointW[i] * W));
                dNdS[1, i] = Convert.ToSingle(NodePointV[i] * (0.5 + NodePointU[i] * U) * (0.5 + NodePointW[i] * W));
                dNdS[2, i] = Convert.ToSingle(NodePointW[i] * (0.5 + NodePointV[i] * V) * (0.5 + NodePointU[i] * U));
            }
            // J[i, j] is the derivative of global coordinate i with respect to local coordinate j,
            // summed over the eight nodes. A cube of side 2 whose corners equal their local
            // coordinates gives the identity matrix and Det = 1; a cube of side L gives Det =
            // (L/2)³.
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    J[i, j] = 0;
                    for (int k = 0; k < 8; k++)
                        J[i, j] = J[i, j] + X[i, k] * dNdS[j, k];
                }
            }
            //求矩阵行列式
            float Det = J[0, 0] * J[1, 1] * J[2, 2] + J[2, 0] * J[0, 1] * J[1, 2] + J[0, 2] * J[1, 0] * J[2, 1] -
                    (J[0, 2] * J[2, 0] * J[1, 1] + J[0, 1] * J[1, 0] * J[2, 2] + J[1, 2] * J[2, 1] * J[0, 0]);
            // Only an exact zero is caught. In that case a message box is shown and the returned
            // list stays empty, so callers that read Doc[0] need a non-degenerate element.
            if (Det == 0)
                MessageBox.Show("行列式为零，矩阵有误，该矩阵无逆矩阵！");
            else
            {
                // NBO1 and NBO2 give the two other rows or columns in cyclic order. For i = 0 the
                // cofactor uses rows 1 and 2. invJ[i, j] is cofactor(i, j) / Det, which is the
                // transpose of the inverse of J: the derivative of local coordinate j with respect
                // to global coordinate i.
                int[] NBO1 = new int[3] { 1, 2, 0 };
                int[] NBO2 = new int[3] { 2, 0, 1 };
                for (int i = 0; i < 3; i++)
                    for (int j = 0; j < 3; j++)
                    {
                        int p = NBO1[i]; int q = NBO2[i];
                        int m = NBO1[j]; int n = NBO2[j];
                        invJ[i, j] = (J[p, m] * J[q, n] - J[p, n] * J[q, m]) / Det;
                    }//得到逆矩阵
                // Chain rule: because invJ is stored transposed, row r of invJ times column j of
                // dNdS gives the derivative of N_j with respect to global axis r.
                for (int j = 0; j < 8; j++)
                {
                    float Uxx = 0.0f;
                    float Uyy = 0.0f;
                    float Uzz = 0.0f;
                    for (int i = 0; i < 3; i++)
                    {
                        Uxx += invJ[0, i] * dNdS[i, j];
                        Uyy += invJ[1, i] * dNdS[i, j];
                        Uzz += invJ[2, i] * dNdS[i, j];
                    }
                    dNdX[0, j] = Uxx;
                    dNdX[1, j] = Uyy;
                    dNdX[2, j] = Uzz;
                }
                // The list holds 25 floats: index 0 is Det, 1–8 the x-derivatives for nodes 0–7,
                // 9–16 the y-derivatives and 17–24 the z-derivatives.
                Doc.Add(Det);
                for (int i = 0; i < 8; i++)
                {
                    float p = dNdX[0, i];
                    Doc.Add(p);
                }
                for (int i = 0; i < 8; i++)
                {
                    float p = dNdX[1, i];
                    Doc.Add(p);
                }
                for (int i = 0; i < 8; i++)
                {
                    float p = dNdX[2, i];
                    Doc.Add(p);
                }
            }
            return Doc;
        }
        /// <summary>
        /// 求Abaqus中的Jacobi行列式
        /// </summary>
        /// <param name="U"></param>
        /// <param name="V"></param>
        /// <param name="W"></param>
        /// <param name="NodePoints"></param>
        /// <returns></returns>
        public List<float> GetAbaqus_JacobiValue(float U, float V, float W, List<Node> NodePoints)
        {
            List<float> Doc = new List<float>();
            // Only the node order differs from GetJacobiValue. Node 0 is at (−1,−1,−1), node 1 at
            // (1,−1,−1), node 2 at (1,1,−1) and node 3 at (−1,1,−1); nodes 4–7 repeat these at W =
            // +1.
            float[] NodePointU = new float[8] { -0.5f, 0.5f, 0.5f, -0.5f, -0.5f, 0.5f, 0.5f, -0.5f };
            float[] NodePointV = new float[8] { -0.5f, -0.5f, 0.5f, 0.5f, -0.5f, -0.5f, 0.5f, 0.5f };
            float[] NodePointW = new float[8] { -0.5f, -0.5f, -0.5f, -0.5f, 0.5f, 0.5f, 0.5f, 0.5f };
            float[,] X = new float[3, 8];
            for (int i = 0; i < 8; i++)
            {
                X[0, i] = NodePoints[i].PosOrigin.x;
            }
            for (int i = 0; i < 8; i++)
            {
                X[1, i] = NodePoints[i].PosOrigin.y;
            }
            for (int i = 0; i < 8; i++)
            {
                X[2, i] = NodePoints[i].PosOrigin.z;
            }
            float[,] dNdS = new float[3, 8];
            float[,] J = new float[3, 3];
            float[,] invJ = new float[3, 3];
            float[,] dNdX = new float[3, 8];
            for (int i = 0; i < 8; i++)
            {
                dNdS[0, i] = Convert.ToSingle(NodePointU[i] * (0.5 + NodePointV[i] * V) * (0.5 + NodePointW[i] * W));
                dNdS[1, i] = Convert.ToSingle(NodePointV[i] * (0.5 + NodePointU[i] * U) * (0.5 + NodePointW[i] * W));
                dNdS[2, i] = Convert.ToSingle(NodePointW[i] * (0.5 + NodePointV[i] * V) * (0.5 + NodePointU[i] * U));
            }
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    J[i, j] = 0;
                    for (int k = 0; k < 8; k++)
                        J[i, j] = J[i, j] + X[i, k] * dNdS[j, k];
                }
            }
            //求矩阵行列式
            float Det = J[0, 0] * J[1, 1] * J[2, 2] + J[2, 0] * J[0, 1] * J[1, 2] + J[0, 2] * J[1, 0] * J[2, 1] -
                    (J[0, 2] * J[2, 0] * J[1, 1] + J[0, 1] * J[1, 0] * J[2, 2] + J[1, 2] * J[2, 1] * J[0, 0]);
            // Same zero handling as GetJacobiValue: a message box is shown and an empty list is
            // returned.
            if (Det == 0)
                MessageBox.Show("行列式为零，矩阵有误，该矩阵无逆矩阵！");
            else
            {
                int[] NBO1 = new int[3] { 1, 2, 0 };
                int[] NBO2 = new int[3] { 2, 0, 1 };
                for (int i = 0; i < 3; i++)
                    for (int j = 0; j < 3; j++)
                    {
                        int p = NBO1[i]; int q = NBO2[i];
                        int m = NBO1[j]; int n = NBO2[j];
                        invJ[i, j] = (J[p, m] * J[q, n] - J[p, n] * J[q, m]) / Det;
                    }//得到逆矩阵
                for (int j = 0; j < 8; j++)
                {
                    float Uxx = 0.0f;
                    float Uyy = 0.0f;
                    float Uzz = 0.0f;
                    for (int i = 0; i < 3; i++)
                    {
                        Uxx += invJ[0, i] * dNdS[i, j];
                        Uyy += invJ[1, i] * dNdS[i, j];
                        Uzz += invJ[2, i] * dNdS[i, j];
                    }
                    dNdX[0, j] = Uxx;
                    dNdX[1, j] = Uyy;
                    dNdX[2, j] = Uzz;
                }
                // The output layout matches GetJacobiValue: Det first, then x-, y- and
                // z-derivatives in blocks of eight.
                Doc.Add(Det);
                for (int i = 0; i < 8; i++)
                {
                    float p = dNdX[0, i];
                    Doc.Add(p);
                }
                for (int i = 0; i < 8; i++)
                {
                    float p = dNdX[1, i];
                    Doc.Add(p);
                }
                for (int i = 0; i < 8; i++)
                {
                    float p = dNdX[2, i];
                    Doc.Add(p);
                }
            }
            return Doc;
        }
        /// <summary>
        /// 得到节点所受的力
        /// </summary>
        /// <param name="cell"></param>
        /// <param name="step"></param>
        public void GetNodeForces(Cell cell, int step)
        {
            // The argument is overwritten, so the first entry of GaussPointList is always used,
            // whatever step is passed.
            step = 0;
            // StreamWriter with a path overwrites the file, so after several calls only the last
            // cell's forces remain in it.
            StreamWriter res = new StreamWriter("c:\\Inforcedata.txt");
            List<string> list = new List<string>();
            List<Node> nodes = new List<Node>();//得到单元体中的节点
            nodes = cell.NodeList;
            List<List<GaussPoint>> GaussPoints = new List<List<GaussPoint>>();
            GaussPoints = cell.GaussPointList;
            // ±0.57735 is about 1/√3, the two-point Gauss rule, whose weights are 1, so no weight
            // factor appears below. Triple j, read as (U, V, W), must match Gauss point j in
            // GaussPoints[step].
            float[] Coord = new float[24] { -0.57735f, -0.57735f, -0.57735f, -0.57735f, -0.57735f, 0.57735f, -0.57735f, 0.57735f, 0.57735f, -0.57735f, 0.57735f, -0.57735f, 0.57735f, -0.57735f, -0.57735f, 
                                        0.57735f, -0.57735f, 0.57735f, 0.57735f, 0.57735f, 0.57735f, 0.57735f, 0.57735f, -0.57735f};
            List<float> Jacobi_Doc = new List<float>();
            // For node i the force is the sum over the eight Gauss points of (B_i transposed times
            // stress) times det J. Doc[i+1], Doc[i+9] and Doc[i+17] are its x-, y- and
            // z-derivatives; for node 2 these are indices 3, 11 and 19.
            for (int i = 0; i < 8; i++)
            {
                float fx_node = 0.0f;
                float fy_node = 0.0f;
                float fz_node = 0.0f;
                //采用高斯积分方式求积分,每个单元体有8个高斯点
                for (int j = 0; j < 8; j++)
                {
                    Jacobi_Doc = GetJacobiValue(Coord[3 * j], Coord[3 * j + 1], Coord[3 * j + 2], nodes);
                    // Each component pairs one normal stress with two shear stresses, for example
                    // fx = ∂N/∂x·σx + ∂N/∂y·τxy + ∂N/∂z·τzx, scaled by det J at index 0.
                    fx_node += Convert.ToSingle((Jacobi_Doc[i + 1] * GaussPoints[step][j].stress.Sgmx + Jacobi_Doc[i + 1 + 16] * GaussPoints[step][j].stress.Tzx + Jacobi_Doc[i + 1 + 8] * GaussPoints[step][j].stress.Txy) * Jacobi_Doc[0]);
                    fy_node += Convert.ToSingle((Jacobi_Doc[i + 1 + 8] * GaussPoints[step][j].stress.Sgmy + Jacobi_Doc[i + 1] * GaussPoints[step][j].stress.Txy + Jacobi_Doc[i + 1 + 16] * GaussPoints[step][j].stress.Tyz) * Jacobi_Doc[0]);
                    fz_node += Convert.ToSingle((Jacobi_Doc[i + 1 + 16] * GaussPoints[step][j].stress.Sgmz + Jacobi_Doc[i + 1 + 8] * GaussPoints[step][j].stress.Tyz + Jacobi_Doc[i + 1] * GaussPoints[step][j].stress.Tzx) * Jacobi_Doc[0]);
                }
                // Results are keyed by CellID, so a node shared by several cells keeps one entry
                // per cell; AverageNodeForces and the section sums read these entries later.
                nodes[i].Fxlist.Add(cell.CellID, fx_node);
                nodes[i].Fylist.Add(cell.CellID, fy_node);
                nodes[i].Fzlist.Add(cell.CellID, fz_node);
                list.Add(nodes[i].NodeID.ToString() + "   " + fx_node.ToString() + "   " + fy_node.ToString() + "   " + fz_node.ToString());//得到每个节点的力
            }
            for (int i = 0; i < list.Count; i++)
            {
                res.WriteLine(list[i] + "      ");     //将节点力数据写入TXT文件，以便进行检查
            }
            res.Close();
        }
        /// <summary>
        /// 以Abaqus高斯点计算结果作为依据
        /// </summary>
        /// <param name="cell"></param>
        /// <param name="step"></param>
        public void GetAbaqus_NodeForces(Cell cell, int step)
        {
            // As in GetNodeForces, the first step is always used and the same file is overwritten.
            step = 0;
            StreamWriter res = new StreamWriter("c:\\Inforcedata.txt");
            List<string> list = new List<string>();
            List<Node> nodes = new List<Node>();//得到单元体中的节点
            nodes = cell.NodeList;
            List<List<GaussPoint>> GaussPoints = new List<List<GaussPoint>>();
            GaussPoints = cell.GaussPointList;
            // Triples run with U changing fastest, then V, then W, and triple j must match Gauss
            // point j in the Abaqus results.
            float[] Abaqus_Coord = new float[24] { -0.57735f, -0.57735f, -0.57735f, 0.57735f, -0.57735f, -0.57735f, -0.57735f, 0.57735f, -0.57735f, 0.57735f, 0.57735f, -0.57735f, 
                                        -0.57735f,-0.57735f,0.57735f,0.57735f,-0.57735f,0.57735f,-0.57735f, 0.57735f, 0.57735f, 0.57735f, 0.57735f, 0.57735f};
            List<float> Abaqus_Doc = new List<float>();
            for (int i = 0; i < 8; i++)
            {
                float sum_fx = 0.0f;
                float sum_fy = 0.0f;
                float sum_fz = 0.0f;
                //采用高斯积分方式求积分,每个单元体有8个高斯点
                for (int j = 0; j < 8; j++)
                {
                    // Uses the Abaqus node order, so cell.NodeList must follow the ordering
                    // described in GetAbaqus_JacobiValue.
                    Abaqus_Doc = GetAbaqus_JacobiValue(Abaqus_Coord[3 * j], Abaqus_Coord[3 * j + 1], Abaqus_Coord[3 * j + 2], nodes);
                    sum_fx += Convert.ToSingle((Abaqus_Doc[i + 1] * GaussPoints[step][j].stress.Sgmx + Abaqus_Doc[i + 1 + 16] * GaussPoints[step][j].stress.Tzx + Abaqus_Doc[i + 1 + 8] * GaussPoints[step][j].stress.Txy) * Abaqus_Doc[0]);
                    sum_fy += Convert.ToSingle((Abaqus_Doc[i + 1 + 8] * GaussPoints[step][j].stress.Sgmy + Abaqus_Doc[i + 1] * GaussPoints[step][j].stress.Txy + Abaqus_Doc[i + 1 + 16] * GaussPoints[step][j].stress.Tyz) * Abaqus_Doc[0]);
                    sum_fz += Convert.ToSingle((Abaqus_Doc[i + 1 + 16] * GaussPoints[step][j].stress.Sgmz + Abaqus_Doc[i + 1 + 8] * GaussPoints[step][j].stress.Tyz + Abaqus_Doc[i + 1] * GaussPoints[step][j].stress.Tzx) * Abaqus_Doc[0]);
                }
                nodes[i].Fxlist.Add(cell.CellID, sum_fx);
                nodes[i].Fylist.Add(cell.CellID, sum_fy);
                nodes[i].Fzlist.Add(cell.CellID, sum_fz);
                list.Add(nodes[i].NodeID.ToString() + "   " + sum_fx.ToString() + "   " + sum_fy.ToString() + "   " + sum_fz.ToString());//得到每个节点的力
            }
            for (int i = 0; i < list.Count; i++)
            {
                res.WriteLine(list[i] + "      ");     //将节点力数据写入TXT文件，以便进行检查
            }
            res.Close();
        }
        /// <summary>
        /// 移除重复的节点集
        /// </summary>
        /// <param name="nodes"></param>
        /// <returns></returns>
        public List<Node> RemoveRepeatNodes(List<Node> nodes)
        {
            // GetRange returns a new list, so the caller's list is left unchanged. Nodes are
            // matched by exact position equality, and the first of each match is kept.
            List<Node> SelectedNodes = nodes.GetRange(0, nodes.Count);
            for (int i = 0; i < SelectedNodes.Count; i++)
            {
                for (int j = i + 1; j < SelectedNodes.Count; j++)
                {
                    if (SelectedNodes[i].PosOrigin == SelectedNodes[j].PosOrigin)
                    {
                        SelectedNodes.RemoveAt(j);
                        j--;
                    }
                }
            }
            return SelectedNodes;
        }
        /// <summary>
        /// 得到平面与该单元体相交线上的节点。
        /// </summary>
        /// <param name="basicPt"></param>
        /// <param name="cell"></param>
        /// <returns></returns>
        public List<Node> GetSectionPointResult(Node basicPt, Cell cell)//经验证，该方法可以使用
        {
            List<Node> SelectedNodes = new List<Node>();
            List<Line> lines = new List<Line>();
            // The twelve hexahedron edges: the face 0-1-2-3, the face 4-5-6-7 and the four edges
            // joining them. The start node of each Line matters, because the test below measures
            // from it.
            lines.Add(new Line(cell.NodeList[0], cell.NodeList[1]));
            lines.Add(new Line(cell.NodeList[1], cell.NodeList[2]));
            lines.Add(new Line(cell.NodeList[3], cell.NodeList[2]));
            lines.Add(new Line(cell.NodeList[0], cell.NodeList[3]));
            lines.Add(new Line(cell.NodeList[0], cell.NodeList[4]));
            lines.Add(new Line(cell.NodeList[1], cell.NodeList[5]));
            lines.Add(new Line(cell.NodeList[2], cell.NodeList[6]));
            lines.Add(new Line(cell.NodeList[3], cell.NodeList[7]));
            lines.Add(new Line(cell.NodeList[4], cell.NodeList[5]));
            lines.Add(new Line(cell.NodeList[5], cell.NodeList[6]));
            lines.Add(new Line(cell.NodeList[7], cell.NodeList[6]));
            lines.Add(new Line(cell.NodeList[4], cell.NodeList[7]));
            for (int i = 0; i < lines.Count; i++)
            {
                Vector v = new Vector();
                v = lines[i].normal;
                v.Normalize();
                // w is the unit direction from the edge's start to basicPt; it is compared with
                // the edge's normalized normal.
                Vector w = new Vector(lines[i]._startPoint, basicPt.PosOrigin);
                w.Normalize();
                // w equals the zero vector when basicPt lies at the edge's start, so only that
                // node is taken.
                if (w == new Vector(0, 0, 0))
                {
                    SelectedNodes.Add(lines[i].Begiannode);
                }
                else if (v == w)//该线在平面内
                {
                    // The vectors are compared with exact equality, so an edge is taken only when
                    // the direction to basicPt matches its normal exactly; both of its end nodes
                    // are added.
                    SelectedNodes.Add(lines[i].Begiannode);
                    SelectedNodes.Add(lines[i].Endnode);
                }
            }
            // Neighbouring edges share end nodes, so the same node can be added more than once;
            // repeats are removed by position.
            SelectedNodes = RemoveRepeatNodes(SelectedNodes);
            return SelectedNodes;
        }
        /// <summary>
        /// 求得已经过求积分处理后的节点力
        /// </summary>
        /// <param name="cell"></param>
        /// <param name="profileNode"></param>
        /// <returns></returns>
        private List<float> AverageNodeForces(Cell cell, Node profileNode)
        {
            List<float> Forces = new List<float>();
            float fx = 0.0f;
            float fy = 0.0f;
            float fz = 0.0f;
            // Each lookup scans all keys and keeps the entry for this cell. A component with no
            // entry for the cell stays 0.
            foreach (int id in profileNode.Fxlist.Keys)
            {
                float temp;
                profileNode.Fxlist.TryGetValue(id, out temp);
                if (id == cell.CellID)
                    fx = temp;
            }
            foreach (int id in profileNode.Fylist.Keys)
            {
                float temp;
                profileNode.Fylist.TryGetValue(id, out temp);
                if (id == cell.CellID)
                    fy = temp;
            }
            foreach (int id in profileNode.Fzlist.Keys)
            {
                float temp;
                profileNode.Fzlist.TryGetValue(id, out temp);
                if (id == cell.CellID)
                    fz = temp;
            }
            Forces.Add(fx);
            Forces.Add(fy);
            Forces.Add(fz);
            return Forces;

        }
        public void GetIntersectedNodeForces(Node basicpt, Cell cell)
        {
            List<Node> profilenodes = new List<Node>(); ;
            //得到图形在单元体中的边线集
            profilenodes = GetSectionPointResult(basicpt, cell);
            List<float> truth1 = new List<float>();
            List<float> truth2 = new List<float>();
            // profilenodes[0] and profilenodes[1] are read below, so the section must yield at
            // least two nodes; an empty result returns with nothing stored.
            if (profilenodes.Count == 0)
                return;
            float fx;//相交线中点fx
            float fy;//相交线中点fy
            float fz;//相交线中点fz
            float l1;//两节点距离
            float l2;
            fx = 0.0f;
            fy = 0.0f;
            fz = 0.0f;

            #region//按线性比例求力的值
            // l1 is measured from the section point to the first node, and l2 is the length
            // between the two nodes that bound it.
            l1 = Point3D.Distance(basicpt.PosOrigin, profilenodes[0].PosOrigin);
            l2 = Point3D.Distance(profilenodes[0].PosOrigin, profilenodes[1].PosOrigin);
            truth1 = AverageNodeForces(cell, profilenodes[0]);
            truth2 = AverageNodeForces(cell, profilenodes[1]);
            // The value is interpolated from the two edge nodes by the distance ratio l1/l2. For
            // example, truth1 = 10, truth2 = 20, l1 = 1 and l2 = 4 give 10 + (10)·0.25 = 12.5.
            fx = truth1[0] + (truth2[0] - truth1[0]) * l1 / l2;
            fy = truth1[1] + (truth2[1] - truth1[1]) * l1 / l2;
            fz = truth1[2] + (truth2[2] - truth1[2]) * l1 / l2;
            // The interpolated force is stored on the section point under this cell's ID, in the
            // same lists the section sums read.
            basicpt.Fxlist.Add(cell.CellID, fx);
            basicpt.Fylist.Add(cell.CellID, fy);
            basicpt.Fzlist.Add(cell.CellID, fz);
            #endregion
        }
        /// <summary>
        /// 计算剪力,通过斜截面法向量计算得来的,论文P441的公式（稍许调整）
        /// </summary>
        /// <param name="ProfileNodes"></param>
        /// <param name="Xaxis"></param>
        /// <param name="X_Nis"></param>
        /// <param name="step"></param>
        /// <returns></returns>
        public double ShearZForce(List<Node> ProfileNodes, Vector Xaxis, Vector X_Nis, int step)
        {
            //初始化剪力Z值
            double fshear = 0.0;
            Xaxis.Normalize();
            X_Nis.Normalize();
            // cosAlpha is the absolute x-component of the unit X_Nis. For X_Nis = (1, 1, 0) it is
            // about 0.707, and sinAlpha is also about 0.707.
            float cosAlpha = Math.Abs(Vector.Dot(new Vector(1, 0, 0), X_Nis));
            float sinAlpha = Convert.ToSingle(Math.Sqrt(1 - cosAlpha * cosAlpha));
            // Every stored entry of every node is included, one entry for each cell that wrote a
            // force to the node. The shear is Fz·cos − Fx·sin, which for X_Nis along x reduces to
            // the sum of Fz.
            foreach (Node SFZ_fxnode in ProfileNodes)
            {
                float fx;
                foreach (int id in SFZ_fxnode.Fzlist.Keys)
                {
                    SFZ_fxnode.Fzlist.TryGetValue(id, out fx);
                    fshear += fx * cosAlpha;
                }
                float fy;
                foreach (int id in SFZ_fxnode.Fxlist.Keys)
                {
                    SFZ_fxnode.Fxlist.TryGetValue(id, out fy);
                    fshear -= fy * sinAlpha;
                }
            }
            return fshear;
        }
        /// <summary>
        /// 计算剪力，paper p441 form4-19（减少自变量）
        /// </summary>
        /// <param name="ProfileNodes"></param>
        /// <param name="Xaxis"></param>
        /// <param name="X_Nis"></param>
        /// <param name="step"></param>
        /// <returns></returns>
        public double ShearYForce(List<Node> ProfileNodes, Vector Xaxis, Vector X_Nis, int step)
        {
            double fshear = 0;
            Xaxis.Normalize();
            X_Nis.Normalize();
            float cosAlpha = Math.Abs(Vector.Dot(new Vector(1, 0, 0), X_Nis));
            float sinAlpha = Convert.ToSingle(Math.Sqrt(1 - cosAlpha * cosAlpha));//此处是为了更方便的求取不同方向的力的截面
            foreach (Node SFY_fxnode in ProfileNodes)
            {
                // The result is the plain sum of every Fy entry over all nodes and cells.
                foreach (int id in SFY_fxnode.Fylist.Keys)
                {
                    float fy;
                    SFY_fxnode.Fylist.TryGetValue(id, out fy);
                    fshear += fy;
                }
            }
            return fshear;
        }
        /// <summary>
        /// 计算单元体内法向力及受力分析
        /// </summary>
        /// <param name="ProfileNodes"></param>
        /// <param name="Xaxis"></param>
        /// <param name="X_Nis"></param>
        /// <param name="step"></param>
        /// <returns></returns>
        public double AxialForce(List<Node> ProfileNodes, Vector Xaxis, Vector X_Nis, int step)
        {
            double fAxial = 0;
            Xaxis.Normalize();
            X_Nis.Normalize();
            float cosAlpha = Math.Abs(Vector.Dot(new Vector(1, 0, 0), X_Nis));
            float sinAlpha = Convert.ToSingle(Math.Sqrt(1 - cosAlpha * cosAlpha));
            // The axial force is Fx·cos + Fz·sin, the same rotation as in ShearZForce but on the
            // other axis. For X_Nis along x it is the sum of Fx.
            foreach (Node AF_fxnode in ProfileNodes)
            {
                float fx;
                foreach (int id in AF_fxnode.Fxlist.Keys)
                {
                    AF_fxnode.Fxlist.TryGetValue(id, out fx);
                    fAxial += fx * cosAlpha;
                }
                float fz;
                foreach (int id in AF_fxnode.Fzlist.Keys)
                {
                    AF_fxnode.Fzlist.TryGetValue(id, out fz);
                    fAxial += fz * sinAlpha;
                }
            }
            return fAxial;
        }
        /// <summary>
        /// 求一点到经过线上某点的直线之间的距离，在这里是求弯曲矩计算截面所截点到中心轴的距离
        /// </summary>
        /// <param name="pt"></param>
        /// <param name="Linept"></param>
        /// <param name="LineVector"></param>
        /// <returns></returns>
        public float PointLineDisp(Point3D pt, Point3D Linept, Vector LineVector)
        {
            Vector lineDir = LineVector;
            // Crossing twice leaves the part of toPt at right angles to the line, so the result is
            // the perpendicular distance and is never negative. For a line through the origin
            // along (1,0,0) and pt (3,4,0) this gives direction (0,1,0) and distance 4; LineVector
            // need not be unit length.
            Vector toPt = new Vector(Linept, pt);
            Vector cross_lve = Vector.Cross(lineDir, toPt);
            Vector disp = Vector.Cross(cross_lve, lineDir);
            disp.Normalize();
            float disp_value = Vector.Dot(disp, toPt);
            return disp_value;
        }
        /// <summary>
        /// 求截面上各点的偏移量数组
        /// </summary>
        /// <param name="profileNodes"></param>
        /// <param name="Xaxis"></param>
        /// <param name="pt"></param>
        /// <param name="BottomPt"></param>
        /// <param name="isOs"></param>
        /// <returns></returns>
        public List<float> NodesDispNeutrulaxis(List<Node> profileNodes, Vector Xaxis, Point3D pt, Point3D BottomPt, bool isOs)
        {
            List<float> disp = new List<float>();
            List<Node> ins_line_nodes = new List<Node>();
            for (int i = 0; i < profileNodes.Count; i++)
            {
                // A node that lies closer to the axis through BottomPt than the axis through pt
                // does gets a negative distance. If pt is 5 from the bottom axis, a node 2 from
                // the bottom axis and 3 from the centre axis gets −3.
                float pt_to_line = PointLineDisp(profileNodes[i].PosOrigin, pt, Xaxis);
                float pt_to_bottom = PointLineDisp(profileNodes[i].PosOrigin, BottomPt, Xaxis);
                float line_to_bottom = PointLineDisp(pt, BottomPt, Xaxis);
                if (pt_to_bottom < line_to_bottom)
                {
                    pt_to_line = 0 - pt_to_line;
                }
                disp.Add(pt_to_line);
            }
            return disp;
        }
        /// <summary>
        /// 计算矩
        /// </summary>
        /// <param name="ProfileNodes"></param>
        /// <param name="Xaxis"></param>
        /// <param name="X_Nis"></param>
        /// <param name="pt"></param>
        /// <param name="Bottompt"></param>
        /// <param name="step"></param>
        /// <param name="isOS"></param>
        /// <returns></returns>
        public double Moment(List<Node> ProfileNodes, Vector Xaxis, Vector X_Nis, Point3D pt, Point3D Bottompt, int step, bool isOS)
        {
            double moment = 0;
            Xaxis.Normalize();
            X_Nis.Normalize();
            float cosAlpha = Math.Abs(Vector.Dot(new Vector(1, 0, 0), X_Nis));
            float sinAlpha = Convert.ToSingle(Math.Sqrt(1 - cosAlpha * cosAlpha));
            List<float> Disp = new List<float>();
            Disp = NodesDispNeutrulaxis(ProfileNodes, Xaxis, pt, Bottompt, isOS);
            // Disp[i] belongs to ProfileNodes[i], because both lists share one order.
            for (int i = 0; i < ProfileNodes.Count; i++)
            {
                float forceValue = 0;
                float XForce;
                // The force on each node is the same rotated sum of all its cell entries as in
                // AxialForce, and it is multiplied by the node's signed lever arm before being
                // added to the moment.
                foreach (int id in ProfileNodes[i].Fxlist.Keys)
                {
                    ProfileNodes[i].Fxlist.TryGetValue(id, out XForce);
                    forceValue += XForce * cosAlpha;
                }
                float ZForce;
                foreach (int id in ProfileNodes[i].Fzlist.Keys)
                {
                    ProfileNodes[i].Fzlist.TryGetValue(id, out ZForce);
                    forceValue += ZForce * sinAlpha;
                }
                moment += forceValue * Disp[i];
            }
            return moment;
        }
    }
}
