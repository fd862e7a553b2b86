/*
 * Integrates stresses over a planar section made of triangular faces to get axial force, bending
 * moment, shear and torque, and builds red point and line entities that show a neutral axis.
 * Axialforce is the entry point: through GetTrisData it fills a per-triangle cache holding the
 * centroid, the averaged stress tensor, the unit normal, the normal stress and the area. Moment,
 * both Shear overloads, Neutrulaxis, PanduanPtPos, DispNeutrulaxis and torque then read that
 * cache, so they need a prior Axialforce call with the same triangle list and time step. torque,
 * and Neutrulaxis with isMoment false, read the Xshear value that the four-argument Shear writes
 * when isY is false, so that call has to come before them. The node-based Moment works directly on
 * node force lists with signed distances from NodesDispNeutrulaxis. The static helpers compute
 * areas, incenters and duplicate removal without touching the cache.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using Geometry;
using Color = System.Drawing.Color;
using PointF = System.Drawing.PointF;

namespace openglFramework
{
    public class StressIntegral
    {
        /// <summary>
        /// Drawing output: DispNeutrulaxis appends red Point and Line objects here on every call,
        /// and nothing in this class removes them, so repeated displays keep adding entities.
        /// </summary>
        public ArrayList entities = new ArrayList();
        /// <summary>
        /// Starts at the default point set in the constructor; each GetTrisData pass adds to it the
        /// average of that pass's triangle centroids.
        /// </summary>
        public Point3D PlaneCenterPt;
        /// <summary>
        /// Per-triangle cache keyed by the triangle's index in the list given to GetTrisData; it is
        /// rebuilt there and read by the moment, shear, axis and display methods, which find it
        /// empty until Axialforce has run.
        /// </summary>
        private Dictionary<int, TriangleData> trianglelistData;

        /// <summary>
        /// Starts with the section center at the default point and an empty cache.
        /// </summary>
        public StressIntegral()
        {
            PlaneCenterPt = new Point3D();
            trianglelistData = new Dictionary<int, TriangleData>();
        }

        /// <summary>
        /// 获取三角形单元属性
        /// </summary>
        /// <param name="trianglelist">所有三角形</param>
        /// <param name="step">时步</param>
        /// <param name="isaddzz">是否使用FStresses</param>
        private void GetTrisData(List<TriangularFace> trianglelist, int step, bool isaddzz)
        {
            // Clearing first keeps keys from an earlier list or step from mixing with this one;
            // Dictionary.Add below throws on a repeated key, so the old entries have to go.
            trianglelistData.Clear();
            for (int i = 0; i < trianglelist.Count; i++)
            {
                TriangleData data = new TriangleData();
                // The key is the list index, so later loops that run from 0 to Count-1 can look
                // triangles up with TryGetValue.
                data.CellID = i;
                
                Triangle3D triAry = new Triangle3D(trianglelist[i]._n1, trianglelist[i]._n2, trianglelist[i]._n3);
                //求平面断面中心坐标
                float x = 0.33333334f * (trianglelist[i]._n1.PosOrigin.x + trianglelist[i]._n2.PosOrigin.x + trianglelist[i]._n3.PosOrigin.x);
                float y = 0.33333334f * (trianglelist[i]._n1.PosOrigin.y + trianglelist[i]._n2.PosOrigin.y + trianglelist[i]._n3.PosOrigin.y);
                float z = 0.33333334f * (trianglelist[i]._n1.PosOrigin.z + trianglelist[i]._n2.PosOrigin.z + trianglelist[i]._n3.PosOrigin.z);
                // Gcenter is the centroid of the three undeformed positions (PosOrigin); for
                // example (0,0,0), (3,0,0) and (0,3,0) give (1,1,0), and 0.33333334f is the float
                // nearest to one third.
                Point3D Gcenter = new Point3D(x, y, z);
                data.Gcenter = Gcenter;
                // Adding centroid/Count for each triangle leaves the mean centroid of this section
                // added into PlaneCenterPt once the loop has covered every triangle.
                PlaneCenterPt += data.Gcenter / trianglelist.Count;
                //求平面断面中心应力
                StressVector stressVector = new StressVector();
                // The step is looked up in the first node's Stresses table; if it is absent, a
                // message box appears and the loop stops, leaving the cache holding only the
                // triangles handled before this one.
                if (trianglelist[i]._n1.Stresses.ContainsKey(step) == false)
                {
                    MessageBox.Show("时步有误，请检查！");
                    break;
                }

                // isaddzz chooses between the nodes' Stresses and FStresses tables; either way,
                // the cell stress is the plain average of its three nodal stress tensors.
                if (isaddzz == false)
                {
                    stressVector = 0.33333334f * (trianglelist[i]._n1.Stresses[step] + trianglelist[i]._n2.Stresses[step] + trianglelist[i]._n3.Stresses[step]);
                }
                else
                {
                    stressVector = 0.33333334f * (trianglelist[i]._n1.FStresses[step] + trianglelist[i]._n2.FStresses[step] + trianglelist[i]._n3.FStresses[step]);
                }

                data.GstressVector = stressVector;
                //求平面法线方向
                Vector normal = new Vector();
                // The unit normal follows the node order n1, n2, n3, so its sign depends on the
                // triangle's winding; GSgmn is unaffected because Sgmn multiplies direction
                // cosines in pairs.
                normal = Vector.GetNormal(trianglelist[i]._n1.PosOrigin, trianglelist[i]._n2.PosOrigin, trianglelist[i]._n3.PosOrigin);
                normal.Normalize();
                data.Normal = normal;
                data.GSgmn = (float)Sgmn(data.GstressVector, data.Normal);
                //求平面断面面积
                List<Point3D> pts = new List<Point3D>();
                pts.Add(trianglelist[i]._n1.PosOrigin);
                pts.Add(trianglelist[i]._n2.PosOrigin);
                pts.Add(trianglelist[i]._n3.PosOrigin);
                // The area uses the same undeformed positions as the centroid and the normal.
                float treArea = GetTreArea(trianglelist[i]._n1.PosOrigin, trianglelist[i]._n2.PosOrigin, trianglelist[i]._n3.PosOrigin);
                data.area = treArea;
                //获取所有相关的信息
                trianglelistData.Add(data.CellID, data);
            }
        }
        /// <summary>
        /// 中性轴的中点位置
        /// </summary>
        /// <param name="Tri"></param>
        /// <param name="step"></param>
        /// <returns></returns>
        public Point3D GetZhongxing(TriangularFace Tri, int step)
        {
            // Uses each node's own Stresses tensor, not the cell average, resolved on the face's
            // unit normal, then finds the point where those nodal normal stresses balance; for
            // example, magnitudes 1, 1 and 2 place it at 0.25·n1 + 0.25·n2 + 0.5·n3.
            Vector normal = Vector.GetNormal(Tri._n1.PosOrigin, Tri._n2.PosOrigin, Tri._n3.PosOrigin);
            normal.Normalize();
            float N1 = (float)Sgmn(Tri._n1.Stresses[step], normal);
            float N2 = (float)Sgmn(Tri._n2.Stresses[step], normal);
            float N3 = (float)Sgmn(Tri._n3.Stresses[step], normal);
            Point3D stressCenter = GetStressCenter(N1, N2, N3, Tri._n1.PosOrigin, Tri._n2.PosOrigin, Tri._n3.PosOrigin);
            return stressCenter;
        }
        /// <summary>
        /// 求两条直线的交点
        /// </summary>
        /// <param name="line1"></param>
        /// <param name="line2"></param>
        /// <returns></returns>
        public Point3D GetInsectedPoint(Line line1, Line line2)
        {
            Vector vec1 = new Vector();
            Vector vec2 = new Vector();
            // vec1 and vec2 are used only in the equality tests below, which reject two lines
            // whose normalized normals match.
            vec1 = line1.normal;
            vec2 = line2.normal;
            vec1.Normalize();
            vec2.Normalize();
            // The method solves line1(t) = start1 + t·(end1 − start1) against line2(k) = start2 +
            // k·(end2 − start2) in a 2D projection: m and n are 2D cross products, k = m/n is the
            // parameter on line2, and t comes from a coordinate in which line1 changes.
            double m, n, k, t, z, p;
            float x, y , s;
            Point3D pt;
            // When both lines keep x constant, the projection drops x and the system is solved in
            // the y–z plane.
            if ((line1._endPoint.x == line1._startPoint.x) && (line2._endPoint.x == line2._startPoint.x))
            {
                //求起点坐标
                m = (line1._endPoint.z - line1._startPoint.z) * (line2._startPoint.y - line1._startPoint.y) - (line2._startPoint.z - line1._startPoint.z) * (line1._endPoint.y - line1._startPoint.y);
                n = (line2._endPoint.z - line2._startPoint.z) * (line1._endPoint.y - line1._startPoint.y) - (line1._endPoint.z - line1._startPoint.z) * (line2._endPoint.y - line2._startPoint.y);
                // n is zero when the projected directions are parallel; the division is done in
                // double, so it yields an infinity or NaN instead of throwing.
                k = m / n;
                // t is taken from the y difference when line1 has no z change, so that the divisor
                // is not that zero z difference.
                if (line1._endPoint.z == line1._startPoint.z)
                {
                    t = (line2._startPoint.y - line1._startPoint.y + (line2._endPoint.y - line2._startPoint.y) * k) /
                    (line1._endPoint.y - line1._startPoint.y);
                }
                else
                {
                    t = (line2._startPoint.z - line1._startPoint.z + (line2._endPoint.z - line2._startPoint.z) * k) /
                   (line1._endPoint.z - line1._startPoint.z);
                }
                if(vec1==vec2)
                {
                     MessageBox.Show("两直线不相交!");
                     pt = null;
                     return pt;
                }
            }
            else if ((line1._endPoint.y == line1._startPoint.y) && (line2._endPoint.y == line2._startPoint.y))
            {
                // When both lines keep y constant, the same solution is worked in the x–z plane.
                m = (line1._endPoint.x - line1._startPoint.x) * (line2._startPoint.z - line1._startPoint.z) - (line2._startPoint.x - line1._startPoint.x) * (line1._endPoint.z - line1._startPoint.z);
                n = (line2._endPoint.x - line2._startPoint.x) * (line1._endPoint.z - line1._startPoint.z) - (line1._endPoint.x - line1._startPoint.x) * (line2._endPoint.z - line2._startPoint.z);
                k = m / n;
                if (line1._endPoint.x == line1._startPoint.x)
                {
                    t = (line2._startPoint.z - line1._startPoint.z + (line2._endPoint.z - line2._startPoint.z) * k) /
                   (line1._endPoint.z - line1._startPoint.z);
                }
                else
                {
                    t = (line2._startPoint.x - line1._startPoint.x + (line2._endPoint.x - line2._startPoint.x) * k) /
                          (line1._endPoint.x - line1._startPoint.x);
                }
                if (vec1 == vec2)
                {
                    MessageBox.Show("两直线不相交!");
                    pt = null;
                    return pt;
                }
            }
            else
            {
                // In the general case the system is solved in the x–y plane. For example, line1
                // (0,0,0)–(2,0,0) and line2 (1,-1,0)–(1,1,0) give m = −2, n = −4, k = 0.5, then t
                // = (1 + 0)/2 = 0.5, and the point is (1,0,0).
                m = (line1._endPoint.x - line1._startPoint.x) * (line2._startPoint.y - line1._startPoint.y) - (line2._startPoint.x - line1._startPoint.x) * (line1._endPoint.y - line1._startPoint.y);
                n = (line2._endPoint.x - line2._startPoint.x) * (line1._endPoint.y - line1._startPoint.y) - (line1._endPoint.x - line1._startPoint.x) * (line2._endPoint.y - line2._startPoint.y);
                k = m / n;
                if (line1._endPoint.x == line1._startPoint.x)
                {
                    t = (line2._startPoint.y - line1._startPoint.y + (line2._endPoint.y - line2._startPoint.y) * k) /
                   (line1._endPoint.y - line1._startPoint.y);
                }
                else
                {
                    t = (line2._startPoint.x - line1._startPoint.x + (line2._endPoint.x - line2._startPoint.x) * k) /
                          (line1._endPoint.x - line1._startPoint.x);
                }
                // z and p are the heights of the two lines at their parameters; a gap larger than
                // the relative tolerance 1e-6·(1 + |z| + |p|) means the lines cross only in
                // projection and are skew in space.
                z = line1._startPoint.z + (line1._endPoint.z - line1._startPoint.z) * t;
                p = line2._startPoint.z + (line2._endPoint.z - line2._startPoint.z) * k;
                if (vec1 == vec2 || Math.Abs(z - p) > 0.000001f * (1 + Math.Abs(z) + Math.Abs(p)))
                {
                    MessageBox.Show("两直线不相交!");
                    pt = null;
                    return pt;
                }
            }
            // Tiny t values are snapped to zero, so a crossing at line1's start is not rejected by
            // the range test below because of rounding.
            if (Math.Abs(t) < 0.000001f)
            {
                t = 0;
            }
            // Only t is bounded: the result lies on segment line1 but may lie on line2's extension
            // beyond its endpoints. For t outside [0,1], the method shows a message and returns
            // null.
            if (t<0||t>1)
            {
                MessageBox.Show("两线段没有相交点!");
                pt = null;
            }
            else
            {
                // The point is evaluated on line1 and narrowed back to float.
                x = Convert.ToSingle(line1._startPoint.x + (line1._endPoint.x - line1._startPoint.x) * t);
                y = Convert.ToSingle(line1._startPoint.y + (line1._endPoint.y - line1._startPoint.y) * t);
                s = Convert.ToSingle(line1._startPoint.z + (line1._endPoint.z - line1._startPoint.z) * t);
                pt = new Point3D(x, y, s);
            }
            return pt;
        }
        /// <summary>
        /// 应力中心点
        /// </summary>
        /// <param name="N1"></param>
        /// <param name="N2"></param>
        /// <param name="N3"></param>
        /// <param name="pt1"></param>
        /// <param name="pt2"></param>
        /// <param name="pt3"></param>
        /// <returns></returns>
        public Point3D GetStressCenter(double N1, double N2, double N3, Point3D pt1, Point3D pt2, Point3D pt3)
        {
            Line line1 = new Line(pt2, pt3);
            Line line2 = new Line(pt3, pt1);
            Line line3 = new Line(pt1, pt2);
            
            // dis1, dis2 and dis3 are the triangle's heights from pt1, pt2 and pt3 onto the
            // opposite sides, each measured from a point on that side along the side's direction.
            float dis1 = Math.Abs(PointLineDisp(pt1, pt2, new Vector(pt2, pt3)));
            float dis2 = Math.Abs(PointLineDisp(pt2, pt3, new Vector(pt3, pt1)));
            float dis3 = Math.Abs(PointLineDisp(pt3, pt1, new Vector(pt1, pt2)));

            float h1 = 0;
            float h2 = 0;
            float h3 = 0;

            // Only magnitudes count, so tension and compression weigh alike; if all three are
            // zero, the centroid is returned instead.
            N1 = Math.Abs(N1);
            N2 = Math.Abs(N2);
            N3 = Math.Abs(N3);

            if ((N1 + N2 + N3) != 0)
            {
                // Each h is the fraction N_i/ΣN of the matching height, that is, how far to move
                // from the opposite side toward the vertex.
                h1 = Math.Abs(Convert.ToSingle((N1 * dis1) / (N1 + N2 + N3)));
                h2 = Math.Abs(Convert.ToSingle((N2 * dis2) / (N1 + N2 + N3)));
                h3 = Math.Abs(Convert.ToSingle((N3 * dis3) / (N1 + N2 + N3)));
            }
            else
            {
                Point3D pt = (pt1 + pt2 + pt3) / 3.0;
                return pt;
            }

            
            Vector v1 = new Vector();
            // v1 is the plane normal. By the vector triple product, b1 = (v1 × e1) = e2|e1|² −
            // e1(e1·e2), with e1 = pt3 − pt2 and e2 = pt1 − pt3, so b1 points from side pt2–pt3
            // toward pt1 whatever the winding; b2 likewise points from side pt3–pt1 toward pt2.
            v1 = Vector.Cross(new Vector(pt2, pt3), new Vector(pt3, pt1));
            Vector b1 = Vector.Cross(v1, new Vector(pt2, pt3));
            b1.Normalize();
            Vector b2 = Vector.Cross(v1, new Vector(pt3, pt1));
            b2.Normalize();
            Vector b3 = Vector.Cross(v1, new Vector(pt1, pt2));
            b3.Normalize();

            // Side pt2–pt3 shifted by h1 toward pt1 is where pt1's barycentric weight is N1/ΣN,
            // and side pt3–pt1 shifted by h2 is where pt2's weight is N2/ΣN, so their crossing is
            // (N1·pt1 + N2·pt2 + N3·pt3)/ΣN. For example, pt1 (0,1,0), pt2 (0,0,0), pt3 (1,0,0)
            // with N = 1, 1, 2 give lines y = 0.25 and x + y = 0.75, which meet at (0.5, 0.25, 0).
            Point3D p1 = pt2 + h1 * b1;
            Point3D p2 = pt3 + h1 * b1;
            Point3D p3 = pt3 + h2 * b2;
            Point3D p4 = pt1 + h2 * b2;

            Line line4 = new Line(p1, p2);
            Line line5 = new Line(p3, p4);
            // GetInsectedPoint returns null when it reports no crossing, and that null is passed
            // straight back to the caller.
            Point3D p = GetInsectedPoint(line4, line5);
       
            return p;
            
        }
        
        /// <summary>
        /// 求两条相交直线的交点，不用斜率应用
        /// </summary>
        /// <returns></returns>
        private static PointF GetIntersection(PointF p1, PointF p2, PointF p3, PointF p4)
        {
            float a = 0;
            float b = 0;
            // state is a bit mask: bit 1 is set when line p1–p2 is not vertical and has slope a,
            // and bit 2 when line p3–p4 has slope b; the switch picks the formula from it.
            int state = 0;
            if (p1.X != p2.X)
            {
                a = (p2.Y - p1.Y) / (p2.X - p1.X);
                state |= 1;
            }
            if (p3.X != p4.X)
            {
                b = (p4.Y - p3.Y) / (p4.X - p3.X);
                state |= 2;
            }
            switch (state)
            {
                // When both lines are vertical there is no single crossing, so a message is shown
                // and the default PointF (0,0) is returned.
                case 0: //L1与L2都平行Y轴
                    { 
                        if (p1.X == p3.X)
                        {
                            MessageBox.Show("两条直线互相重合，且平行于Y轴，无法计算交点。");
                            return new PointF();
                        }
                        else
                        {
                            MessageBox.Show("两条直线互相平行，且平行于Y轴，无法计算交点。");
                            return new PointF();
                        }
                    } 
                case 1: //L1存在斜率, L2平行Y轴 
                    { 
                        // The crossing lies on the vertical line x = p3.X, and y comes from
                        // line1's point-slope form.
                        float x = p3.X; 
                        float y = a * x - a * p1.X + p1.Y; 
                        return new PointF(x, y); 
                    } 
                case 2: //L1平行Y轴，L2存在斜率 
                    { 
                        float x = p1.X; 
                        float y = b * x - b * p3.X + p3.Y; 
                        return new PointF(x, y); 
                    } 
                case 3: //L1与L2都存在斜率 
                    { 
                        // Exact float equality of the slopes is the parallel test, so nearly
                        // parallel lines give very large coordinates instead of a message.
                        if (a == b) 
                        { 
                            MessageBox.Show("两条直线平行或重合，无法计算交点。");
                            return new PointF();
                        } 
                        // x comes from solving a(x − p1.X) + p1.Y = b(x − p3.X) + p3.Y. For
                        // example, (0,0)–(1,1) with slope 1 and (0,2)–(1,1) with slope −1 give x =
                        // 2/2 = 1 and y = 1.
                        float x = (a * p1.X - b * p3.X - p1.Y + p3.Y) / (a - b); 
                        float y = a * x - a * p1.X + p1.Y; 
                        return new PointF(x, y); 
                    } 
                // state can only be 0 to 3, so this branch is not reached.
                default: 
                    { 
                        MessageBox.Show("不可能发生的情况");
                        return new PointF();
                    } 
            } 
        }

        /// <summary>
        /// 判断三角形在中心轴的左边还是右边
        /// </summary>
        /// <param name="Xaxis"></param>
        /// <param name="pt"></param>
        /// <param name="isOS"></param>
        public void PanduanPtPos(Vector Xaxis, Point3D pt, bool isOS)
        {
            // Keys 0 and possibly 1 are read with the indexer, so GetTrisData must have cached at
            // least one triangle, or a KeyNotFoundException is thrown.
            TriangleData data = trianglelistData[0];
            //找到不共线的点
            Vector Vec1;
            Vector vec2;
            // The reference direction is Xaxis × (pt → centroid), normalized; it is zero when the
            // centroid lies on the axis line through pt, and cell 1 is tried in that case.
            while (true)
            {
                Vec1 = new Vector(pt, data.Gcenter);
                vec2 = Vector.Cross(Xaxis, Vec1);
                vec2.Normalize();
                if (vec2 != new Vector(0, 0, 0))
                {
                    break;
                }
                else
                {
                    data = trianglelistData[1];
                }
            }
            // Centroids on the same side of the axis line as the reference give the same
            // normalized cross product, and those on the other side give its opposite, so
            // comparing with vec2 splits the cells into two sides.
            foreach (int cellId in trianglelistData.Keys)
            {
                data = new TriangleData();
                trianglelistData.TryGetValue(cellId, out data);
                data.IsTop = false;
                Vector vec = new Vector(pt, data.Gcenter);
                Vector vec1 = Vector.Cross(Xaxis, vec);
                vec1.Normalize();
                // isOS flips the labels: with isOS, the reference cell's side is marked not top
                // and the other side top; without it, the reference side is top.
                if (isOS == true)
                {
                    data.IsTop = true;
                    if (vec1 == vec2)
                    {
                        data.IsTop = false;
                    }
                }
                else
                {
                    if (vec1 == vec2)
                    {
                        data.IsTop = true;
                    } 
                }
            }
        }

        /// <summary>
        /// 判断中性轴
        /// </summary>
        /// <param name="trianglelist">所有三角形</param>
        /// <param name="Xaxis">视向轴</param>
        /// <param name="pt">垂直方向上的一点</param>
        /// <returns>中性轴已知点</returns>
        public float Neutrulaxis(List<TriangularFace> trianglelist, Vector Xaxis, Point3D pt, bool isMoment)
        {
            //计算中性轴

            float sum1 = 0, sum2 = 0, sum3 = 0;
            float d = 0;
            // PointLineDisp returns an unsigned distance, so sum1 weighs each cell's force
            // (value·area) by its distance from the line through pt along Xaxis; sum3 is the total
            // absolute force and sum2 the net force.
            foreach (int cellId in trianglelistData.Keys)
            {
                TriangleData data = new TriangleData();
                trianglelistData.TryGetValue(cellId, out data);
                float PointLinedindian = PointLineDisp(data.Gcenter, pt, Xaxis);


                // isMoment selects the normal stress GSgmn; otherwise Xshear is used, which holds
                // values only after Shear has run with isY false.
                if (isMoment == true)
                {
                    sum1 += data.GSgmn * data.area * PointLinedindian;
                    sum3 += Math.Abs(data.GSgmn) * data.area;
                    sum2 += data.GSgmn * data.area;
                }
                else
                {
                    sum1 += data.Xshear * data.area * PointLinedindian;
                    sum3 += Math.Abs(data.Xshear) * data.area;
                    sum2 += data.Xshear * data.area;
                }

            }
            // With no force at all, d stays 0.
            if (sum3 != 0)
            {
                d = sum1 / sum3;
            }

            // |sum2| equals sum3 when every cell's value has the same sign or is zero, and then 0
            // is returned; results below 0.01 in size are also returned as 0. For example, σA = +2
            // at distance 1 and −2 at distance 3 give sum1 = −4, sum3 = 4 and sum2 = 0, so d = −1.
            if (Math.Abs(sum2) == sum3 || Math.Abs(d) < 0.01)
            {
                return 0;
            }
            else
            {
                return d;
            }
        }
        /// <summary>
        /// 获取平面轮廓上的所有节点
        /// </summary>
        /// <param name="trianglelist"></param>
        /// <returns></returns>
        public List<Node> GetProfileNodes(List<TriangularFace> trianglelist)
        {
            // Every triangle's nodes are gathered, so shared nodes appear several times in the
            // list handed to Bridge3DShow.TreatNode.
            List<Node> ProfileNodes = new List<Node>();
            foreach (TriangularFace tri in trianglelist)
            {
                ProfileNodes.AddRange(tri.nodes);
            }
            ProfileNodes = Bridge3DShow.TreatNode(ProfileNodes);

            return ProfileNodes;
        }
        /// <summary>
        /// 显示中性轴
        /// </summary>
        /// <param name="trianglelist"></param>
        /// <param name="Xaxis"></param>
        /// <param name="pt"></param>
        /// <param name="isMoment"></param>
        /// <param name="isOs"></param>
        public void DispNeutrulaxis(List<TriangularFace> trianglelist, Vector Xaxis, Point3D pt, bool isMoment, bool isOs)
        {
            // IsTop is set on the cached cells first, because the sign of each distance below
            // depends on it.
            PanduanPtPos(Xaxis, pt, isOs);
            #region 显示中性轴信息界面

            Vector vecAxisDir = new Vector();

            // dZheng is the offset from Neutrulaxis (0 when all values share a sign or it is below
            // 0.01), and it shifts every lever arm.
            float dZheng = Neutrulaxis(trianglelist, Xaxis, pt, isMoment);
            for (int i = 0; i < trianglelist.Count; i++)
            {
                TriangleData data = new TriangleData();
                // Cells missing from the cache, such as those after GetTrisData stopped on a bad
                // step, are skipped.
                if (trianglelistData.TryGetValue(i, out data) == false)
                {
                    continue;
                }

                float distance = PointLineDisp(data.Gcenter, pt, Xaxis);
                Vector normal = new Vector(pt, data.Gcenter);
                normal.Normalize();
                Vector normal1 = Vector.Cross(normal, Xaxis);
                normal1.Normalize();
                // Top cells take a negative distance, so Dis = ±distance + dZheng is a signed
                // lever arm measured from the shifted axis.
                if (data.IsTop)
                {
                    distance = -distance;
                }

                Point pt1p = new Point(data.Gcenter.x, data.Gcenter.y, data.Gcenter.z, Color.Red, true);
                entities.Add(pt1p);
                data.Dis = distance + dZheng;
                // DirOS = face normal × Xaxis lies in the section plane at right angles to the
                // axis; the red line runs Dis·DirOS from the centroid, which has length |Dis| when
                // Xaxis is a unit vector perpendicular to the normal.
                Vector DirOS = Vector.Cross(data.Normal, Xaxis);
                vecAxisDir = DirOS;
                Line l = new Line(data.Gcenter, data.Gcenter + data.Dis * DirOS, Color.Red);
                entities.Add(l);
                // The normal-stress line has length GSgmn·1e-8 along the unit normal (for example,
                // 2e8 gives 2 units) and points against the normal for compression.
                Line N = new Line(data.Gcenter, data.Gcenter + data.GSgmn / 100000000f * data.Normal, Color.Red);
                entities.Add(N);
            }

            #region 

            // The axis is drawn through pt moved by −dZheng along the DirOS of the last cell
            // handled, as two segments of 0.4·Xaxis on either side.
            Point3D nPt = pt - dZheng * vecAxisDir;
            Line l1 = new Line(nPt, nPt + 0.4f * Xaxis, Color.Red);
            Line l2 = new Line(nPt, nPt - 0.4f * Xaxis, Color.Red);
            entities.Add(l2);
            entities.Add(l1);
            #endregion
            #endregion

        }
        /// <summary>
        /// Signs each cached cell's distance from the axis line through pt by comparing it with
        /// BottomPt: a centroid nearer the parallel line through BottomPt than pt is counts as
        /// below and gets a negative Dis. For example, with pt 5 units above BottomPt's line, a
        /// centroid 2 units up gives distance 3 with d1 = 2 &lt; d2 = 5, so Dis = −3, while one 7
        /// units up gives Dis = +2. No entities are drawn.
        /// </summary>
        public void DispNeutrulaxis(List<TriangularFace> trianglelist, Vector Xaxis, Point3D pt, Point3D BottomPt)
        {
            #region 显示中性轴信息界面
            for (int i = 0; i < trianglelist.Count; i++)
            {
                TriangleData data = new TriangleData();
                if (trianglelistData.TryGetValue(i, out data) == false)
                {
                    continue;
                }

                float distance = PointLineDisp(data.Gcenter, pt, Xaxis);
                float d1 = PointLineDisp(data.Gcenter, BottomPt, Xaxis);
                float d2 = PointLineDisp(pt, BottomPt, Xaxis);
                if (d1 < d2)
                {
                    distance = -distance;
                }
                data.Dis = distance;

            }

            #endregion

        }
        /// <summary>
        /// 求法向应力
        /// </summary>
        /// <param name="stressVector"></param>
        /// <param name="normal"></param>
        /// <returns></returns>
        public double Sgmn(StressVector stressVector, Vector normal)
        {
            // A null stress gives a normal stress of 0.
            if (stressVector == null)
            {
                return 0;
            }
            Vector n = normal;
            n.Normalize();
            StressVector sv = stressVector;
            // l, m and k are the direction cosines of the unit normal, and the sum is the Cauchy
            // formula nᵀσn. For example, normal (0,0,1) gives σz, and (1,1,0)/√2 gives (σx + σy)/2
            // + τxy; since every term pairs two cosines, reversing the normal leaves the result
            // unchanged.
            float l = Vector.Dot(n, new Vector(1, 0, 0));
            float m = Vector.Dot(n, new Vector(0, 1, 0));
            float k = Vector.Dot(n, new Vector(0, 0, 1));
            double sgmn = l * l * sv.Sgmx + m * m * sv.Sgmy + k * k * sv.Sgmz + 2f * m * k * sv.Tyz + 2f * l * k * sv.Tzx + 2f * l * m * sv.Txy;
            return sgmn;
        }
        /// <summary>
        /// 点到直线的距离
        /// </summary>
        /// <param name="pt"></param>
        /// <param name="Linept"></param>
        /// <param name="LineVector"></param>
        /// <returns></returns>
        public float PointLineDisp(Point3D pt, Point3D Linept, Vector LineVector)
        {
            // perpendicular = (d × v) × d equals v|d|² − d(d·v), the part of toPt at right angles
            // to the line; after normalizing, the dot product is that part's length, the point's
            // distance from the line, which is not negative for an off-line point. For example,
            // point (0,3,0) and a line through the origin along (1,0,0) give 3.
            Vector lineDir = LineVector;
            Vector toPt = new Vector(Linept, pt);
            Vector cross = Vector.Cross(lineDir, toPt);
            Vector perpendicular = Vector.Cross(cross, lineDir);
            perpendicular.Normalize();
            float dis = Vector.Dot(perpendicular, toPt);
            return dis;
        }
        /// <summary>
        /// 指定方向上的任意面应力之和
        /// </summary>
        /// <param name="trianglelist"></param>
        /// <param name="step"></param>
        /// <param name="isaddzz"></param>
        /// <returns></returns>
        public double Axialforce(List<TriangularFace> trianglelist, int step, bool isaddzz)
        {
            // Rebuilds the cache for this list and step, which every cache-reading method depends
            // on; the result is Σ σn·A, so σn = 10 on area 0.5 plus σn = −4 on area 1 gives 1.
            GetTrisData(trianglelist, step, isaddzz);
            double sum = 0;
            foreach (int cellId in trianglelistData.Keys)
            {
                TriangleData data = new TriangleData();
                trianglelistData.TryGetValue(cellId, out data);
                sum += data.GSgmn * data.area;
            }

            return sum;
        }
        /// <summary>
        /// 任意面积分求弯矩
        /// </summary>
        /// <param name="trianglelist"></param>
        /// <param name="Xaxis"></param>
        /// <param name="pt"></param>
        /// <param name="BottomPt"></param>
        /// <returns></returns>
        public double Moment(List<TriangularFace> trianglelist, Vector Xaxis, Point3D pt, Point3D BottomPt)
        {
            double sum = 0;
            Point3D Top = new Point3D();
            
            // The BottomPt overload of DispNeutrulaxis fills Dis with signed distances from the
            // axis line through pt, so Σ σn·A·Dis is the moment about that line, and cells nearer
            // BottomPt contribute with the opposite sign.
            DispNeutrulaxis(trianglelist, Xaxis, pt, BottomPt);
            foreach (int iCell in trianglelistData.Keys)
            {
                TriangleData data = new TriangleData();
                trianglelistData.TryGetValue(iCell, out data);
                sum += data.GSgmn * data.area * data.Dis;
            }
            return sum;
        }
        /// <summary>
        /// 求出平面轮廓中高程最小的点
        /// </summary>
        /// <param name="profileNodes"></param>
        /// <returns></returns>
        public Point3D GetPlaneBottomPt(List<Node> profileNodes)
        {
            Point3D point = new Point3D();
            List<Point3D> PtX = new List<Point3D>();
            List<Point3D> PtY = new List<Point3D>();
            List<Point3D> PtZ = new List<Point3D>();
            // The 1e12 starting values are replaced by the first node's coordinates; with an empty
            // list, the default Point3D created above is returned.
            float minX = 1000000000000;
            float minY = 1000000000000;
            float minZ = 1000000000000;
            for (int i = 0; i < profileNodes.Count; i++)//找到Xyz最小的点
            {
                if (profileNodes[i].PosOrigin.x < minX)
                {
                    minX = profileNodes[i].PosOrigin.x;
                }
            }
            foreach (Node node in profileNodes)
            {
                if (node.PosOrigin.x == minX)
                {
                    PtX.Add(node.PosOrigin);
                }
            }
            for (int i = 0; i < profileNodes.Count; i++)//找到Xyz最小的点
            {
                if (profileNodes[i].PosOrigin.y < minY)
                {
                    minY = profileNodes[i].PosOrigin.y;
                }
            }
            foreach (Node node in profileNodes)
            {
                if (node.PosOrigin.y == minY)
                {
                    PtY.Add(node.PosOrigin);
                }
            }
            for (int i = 0; i < profileNodes.Count; i++)//找到Xyz最小的点
            {
                if (profileNodes[i].PosOrigin.z < minZ)
                {
                    minZ = profileNodes[i].PosOrigin.z;
                }
            }
            foreach (Node node in profileNodes)
            {
                if (node.PosOrigin.z == minZ)
                {
                    PtZ.Add(node.PosOrigin);
                }
            }
            // The first choice is the corner made of the three separate minima, which need not be
            // a node; for example, nodes (0,1,0) and (1,0,2) give (0,0,0).
            if (PtX.Count > 0 && PtY.Count > 0 && PtZ.Count > 0)
            {
                point = new Point3D(minX, minY, minZ);
            }
            // A node found in all three minimum lists, minimal in x, y and z at once, replaces
            // that corner; when several match, the last match wins.
            for (int i = 0; i < PtX.Count; i++)
            {
                for (int j = 0; j < PtY.Count; j++)
                {
                    for (int k = 0; k < PtZ.Count; k++)
                    {
                        if (PtX[i] == PtY[j] && PtZ[k] == PtX[i])
                        {
                            point = PtX[i];
                        }
                    }
                }
            }
            return point;
 
        }
        /// <summary>
        /// 区域内任意节点弯矩之和
        /// </summary>
        /// <param name="ProfileNodes"></param>
        /// <param name="Xaxis"></param>
        /// <param name="X_Nis"></param>
        /// <param name="pt"></param>
        /// <param name="Bottompt"></param>
        /// <param name="step"></param>
        /// <param name="isOS"></param>
        /// <returns></returns>
        public double Moment(List<Node> ProfileNodes, Vector Xaxis,Vector X_Nis, Point3D pt, Point3D Bottompt, int step, bool isOS)
        {
            double sum = 0;
            Xaxis.Normalize();
            X_Nis.Normalize();
            // After normalizing, dInter is |cos| of the angle between X_Nis and the global x axis,
            // and dInter2 = √(1 − dInter²) is the matching sine; for example, X_Nis (1,0,1) gives
            // 0.7071 for both.
            float dInter = Math.Abs(Vector.Dot(new Vector(1, 0, 0), X_Nis));
            float dInter2 = Convert.ToSingle(Math.Sqrt((double)(1 - dInter * dInter)));
            List<float> disAxis = new List<float>();
            // disAxis holds one signed distance per node in the same order, so disAxis[i] belongs
            // to ProfileNodes[i].
            disAxis = NodesDispNeutrulaxis(ProfileNodes, Xaxis, pt, Bottompt,isOS);
            for (int i = 0; i < ProfileNodes.Count;i++ )
            {
                #region
                 float force = 0;//法向应力
                //分x方向应力和z方向应力
                foreach (int key in ProfileNodes[i].Fxlist.Keys)
                {
                    float xstress = new float();
                    ProfileNodes[i].Fxlist.TryGetValue(key, out xstress);
                    force += xstress * dInter;
                }
                foreach (int key in ProfileNodes[i].Fzlist.Keys)
                {
                    float xstress = new float();
                    ProfileNodes[i].Fzlist.TryGetValue(key, out xstress);
                    force += xstress * dInter2;
                }
                sum += force * disAxis[i];
                #endregion
               
            }
            return sum;
        }
        /// <summary>
        /// 各个节点弯矩
        /// </summary>
        /// <param name="profileNodes"></param>
        /// <param name="Xaxis"></param>
        /// <param name="pt"></param>
        /// <param name="BottomPt"></param>
        /// <param name="isOs"></param>
        /// <returns></returns>
        public List<float> NodesDispNeutrulaxis(List<Node> profileNodes, Vector Xaxis, Point3D pt, Point3D BottomPt,bool isOs)
        {
            List<float> DisToAxis = new List<float>();
            List<Node> Tops = new List<Node>();
             // Applies the same sign rule as the BottomPt overload of DispNeutrulaxis to node
             // positions: nodes nearer the parallel line through BottomPt than pt is get negative
             // distances.
             for (int i = 0; i < profileNodes.Count; i++)
            {

                float distance = PointLineDisp(profileNodes[i].PosOrigin, pt, Xaxis);
                float d1 = PointLineDisp(profileNodes[i].PosOrigin, BottomPt, Xaxis);
                float d2 = PointLineDisp(pt, BottomPt, Xaxis);
                    if (d1 < d2)
                    {
                        distance = -distance;
                    }
                
                DisToAxis.Add(distance);
            }
             return DisToAxis;
        }
        /// <summary>
        /// 求总的剪力
        /// </summary>
        /// <param name="trianglelist"></param>
        /// <param name="step"></param>
        /// <returns></returns>
        public double Shear(List<TriangularFace> trianglelist, int step)
        {
            double sum = 0, shear;
            // Only the cache is read, and the list and step arguments play no part, so Axialforce
            // must already have run for them.
            foreach (int cellId in trianglelistData.Keys)
            {
                TriangleData data = new TriangleData();
                trianglelistData.TryGetValue(cellId, out data);
                // stress1, stress2 and stress3 are the unit normal's direction cosines, and
                // newshearstress1 to newshearstress3 form the traction t = σ·n.
                float stress1 = Vector.Dot(data.Normal, new Vector(1, 0, 0));
                float stress2 = Vector.Dot(data.Normal, new Vector(0, 1, 0));
                float stress3 = Vector.Dot(data.Normal, new Vector(0, 0, 1));
                float newshearstress1 = Convert.ToSingle(stress1 * data.GstressVector.Sgmx + stress2 * data.GstressVector.Txy +
                    stress3 * data.GstressVector.Tzx);
                float newshearstress2 = Convert.ToSingle(stress1 * data.GstressVector.Txy + stress2 * data.GstressVector.Sgmy +
                    stress3 * data.GstressVector.Tyz);
                float newshearstress3 = Convert.ToSingle(stress1 * data.GstressVector.Tzx + stress2 * data.GstressVector.Tyz +
                    stress3 * data.GstressVector.Sgmz);

                // |t|² − σn² is the squared in-plane shear stress by Pythagoras, since σn is t's
                // component along n. For example, n = (0,0,1) with σz = 3, τzx = 4 and τyz = 0
                // gives t = (4,0,3), σn = 3 and shear 4; the total is a magnitude with no
                // direction.
                shear = Math.Sqrt(newshearstress1 * newshearstress1 + newshearstress2 * newshearstress2 +
                     newshearstress3 * newshearstress3 - data.GSgmn * data.GSgmn);
                sum += shear * data.area;
            }

            return sum;
        }
        /// <summary>
        /// 求总剪力
        /// </summary>
        /// <param name="trianglelist"></param>
        /// <param name="step"></param>
        /// <param name="vec"></param>
        /// <param name="isY"></param>
        /// <returns></returns>
        public double Shear(List<TriangularFace> trianglelist, int step,Vector vec,bool isY)
        {
            double sum = 0, shear;
            // Like the two-argument overload, this reads only the cache.
            foreach (int cellId in trianglelistData.Keys)
            {
                TriangleData data = new TriangleData();
                trianglelistData.TryGetValue(cellId, out data);

                float stress1 = Vector.Dot(data.Normal, new Vector(1, 0, 0));
                float stress2 = Vector.Dot(data.Normal, new Vector(0, 1, 0));
                float stress3 = Vector.Dot(data.Normal, new Vector(0, 0, 1));
                float newshearstress1 = Convert.ToSingle(stress1 * data.GstressVector.Sgmx + stress2 * data.GstressVector.Txy +
                    stress3 * data.GstressVector.Tzx);
                float newshearstress2 = Convert.ToSingle(stress1 * data.GstressVector.Txy + stress2 * data.GstressVector.Sgmy +
                    stress3 * data.GstressVector.Tyz);
                float newshearstress3 = Convert.ToSingle(stress1 * data.GstressVector.Tzx + stress2 * data.GstressVector.Tyz +
                    stress3 * data.GstressVector.Sgmz);

                float shearVector = (float)Math.Sqrt(newshearstress1 * newshearstress1 + newshearstress2 * newshearstress2 + newshearstress3 * newshearstress3);
                float  shearStress= (float)Math.Sqrt(newshearstress1 * newshearstress1 + newshearstress2 * newshearstress2 + newshearstress3 * newshearstress3-data.GSgmn*data.GSgmn );

                Vector shearVec = new Vector(newshearstress1, newshearstress2, newshearstress3);
                shearVec.Normalize();
                float dl = shearVec.Length();
                vec.Normalize();
                float cosfai = Vector.Dot(shearVec, vec);
                double cosfai1 = Math.Acos(cosfai) / 3.14 * 180;

                float cosfa = Vector.Dot(shearVec, data.Normal);
                double cosfa1 = Math.Acos(cosfa) / 3.14 * 180;

                // c = |t|·cos(angle between t and vec) equals t·veĉ, the traction's component
                // along vec with its normal part included; for example, t = (4,0,3) and vec
                // (1,0,0) give c = 4.
                float c = shearVector * cosfai;
                // The component is stored per cell as Yshear or Xshear; Xshear feeds Neutrulaxis
                // with isMoment false and torque, so this call with isY false has to come before
                // them.
                if (isY == true)
                {
                    data.Yshear = c;
                }
                else
                {
                    data.Xshear = c;
                }
                sum += c*data.area;
            }

            return sum;
        }
        /// <summary>
        /// 剪力积分求力矩
        /// </summary>
        /// <param name="trianglelist"></param>
        /// <param name="vec"></param>
        /// <param name="Pt"></param>
        /// <param name="step"></param>
        /// <param name="isOS"></param>
        /// <returns></returns>
        public double torque(List<TriangularFace> trianglelist, Vector vec, Point3D Pt, int step, bool isOS)
        {
            double sum = 0;
            // With isMoment false, the axis offset comes from the Xshear values; this call also
            // adds display entities and sets IsTop and Dis, and Σ Xshear·A·Dis then uses those
            // signed lever arms.
            DispNeutrulaxis(trianglelist, vec, Pt, false,isOS);
            foreach (int cellId in trianglelistData.Keys)
            {
                TriangleData data = new TriangleData();
                trianglelistData.TryGetValue(cellId, out data);
                sum += data.Xshear * data.area * data.Dis;
            }
            return sum;
        }
        /// <summary>
        /// 剔除重复的三角形
        /// </summary>
        /// <param name="Trianglelist"></param>
        public static void CancelTris(List<TriangularFace> Trianglelist)
        {
            
            // Removes later duplicates in place and keeps the first of each, with equality as
            // TriangularFace's == operator defines it.
            if (Trianglelist.Count == 0)
            {
                return;
            }
            for (int i = 0; i < Trianglelist.Count; i++)
            {
                for (int j = i + 1; j < Trianglelist.Count; j++)
                {
                    if (Trianglelist[i] == Trianglelist[j])
                    {
                        Trianglelist.RemoveAt(j);
                        // Stepping j back re-examines the element that RemoveAt shifted into slot
                        // j; without this, back-to-back duplicates would be skipped. For example,
                        // [A, B, B, B] ends as [A, B].
                        j--;
                    }
                }
            }
        }
        /// <summary>
        /// 求三角形的面积
        /// </summary>
        /// <returns></returns>
        public static float GetTreArea(Point3D Pt1, Point3D Pt2,Point3D Pt3)
        {
            // The area is ½·h·b, with b the length of side Pt2–Pt3 and h the three-point
            // Point3D.Distance value; for example, h = 4 and b = 3 give 6.
            float height = Point3D.Distance(Pt1, Pt2, Pt3);
            float bottom = Point3D.Distance(Pt2, Pt3);
            float s = 0.5f * height * bottom;
            return s;
        }
        /// <summary>
        /// 获取三角形内心
        /// </summary>
        /// <param name="tri"></param>
        /// <returns></returns>
        public static Point3D GetNeixing(Triangle3D tri)
        {
            float a, b, c, x, y, z;
            // Each vertex is weighted by the length of the side opposite it (a for P1, b for P2, c
            // for P3), which is the incenter formula. For example, P1 (0,0,0), P2 (3,0,0) and P3
            // (0,4,0) give a = 5, b = 4, c = 3, N = 12 and the incenter (1,1,0).
            a = Point3D.Distance(tri.P2.PosOrigin, tri.P3.PosOrigin);
            b = Point3D.Distance(tri.P1.PosOrigin, tri.P3.PosOrigin);
            c = Point3D.Distance(tri.P1.PosOrigin, tri.P2.PosOrigin);
            // N is zero only when all three points coincide, and the float divisions then give
            // NaN.
            float N = a + b + c;
            x = ((a * tri.P1.PosOrigin.x) + (b * tri.P2.PosOrigin.x) + (c * tri.P3.PosOrigin.x)) / N;
            y = ((a * tri.P1.PosOrigin.y) + (b * tri.P2.PosOrigin.y) + (c * tri.P3.PosOrigin.y)) / N;
            z = ((a * tri.P1.PosOrigin.z) + (b * tri.P2.PosOrigin.z) + (c * tri.P3.PosOrigin.z)) / N;
            Point3D pt = new Point3D(x, y, z);
            return pt;
        }
        /// <summary>
        /// 求平面多边形的内心
        /// </summary>
        /// <param name="nodes"></param>
        /// <returns></returns>
        public static Point3D GetNeixing(List<Node> nodes)
        {
            Point3D Center = new Point3D();
            // Only 3 to 6 nodes are handled; any other count shows a message and returns null.
            if (nodes.Count == 3)
            {
                Triangle3D tri = new Triangle3D(nodes[0], nodes[1], nodes[2]);
                Center = GetNeixing(tri);
            }
            else if (nodes.Count == 4)
            {
                // A quadrilateral is split along the 0–2 diagonal, and Point3D.CenterPt combines
                // the two triangles' incenters.
                Triangle3D tri = new Triangle3D(nodes[0], nodes[1], nodes[2]);
                Point3D Tcenter1 = GetNeixing(tri);
                tri = new Triangle3D(nodes[2], nodes[3], nodes[0]);
                Point3D Tcenter2 = GetNeixing(tri);
                Center = Point3D.CenterPt(Tcenter1, Tcenter2);
            }
            else if (nodes.Count == 5)
            {
                // A pentagon is fanned from node 0 into three triangles, and the result is the
                // incenter of the triangle formed by their three incenters.
                Triangle3D tri = new Triangle3D(nodes[0], nodes[1], nodes[2]);
                Point3D Tcenter1 = GetNeixing(tri);
                tri = new Triangle3D(nodes[0], nodes[2], nodes[3]);
                Point3D Tcenter2 = GetNeixing(tri);
                tri = new Triangle3D(nodes[0], nodes[3], nodes[4]);
                Point3D Tcenter3 = GetNeixing(tri);
                Triangle3D Tri = new Triangle3D(Tcenter1, Tcenter2, Tcenter3);
                Center = GetNeixing(Tri);
            }
            else if (nodes.Count == 6)
            {
                // A hexagon is cut into triangles 0-1-2, 2-3-4, 2-4-5 and 2-5-0; the incenters of
                // the triangles built from incenters 1-2-3 and 2-3-4 are then combined with
                // CenterPt.
                Triangle3D tri = new Triangle3D(nodes[0], nodes[1], nodes[2]);
                Point3D Tcenter1 = GetNeixing(tri);
                tri = new Triangle3D(nodes[2], nodes[3], nodes[4]);
                Point3D Tcenter2 = GetNeixing(tri);
                Triangle3D tri1 = new Triangle3D(nodes[2], nodes[4], nodes[5]);
                Point3D Tcenter3 = GetNeixing(tri1);
                Triangle3D tri2 = new Triangle3D(nodes[2], nodes[5], nodes[0]);
                Point3D Tcenter4 = GetNeixing(tri2);
                Triangle3D Tri = new Triangle3D(Tcenter1, Tcenter2, Tcenter3);
                Triangle3D Tri1 = new Triangle3D(Tcenter2, Tcenter3, Tcenter4);
                Point3D pt1=GetNeixing(Tri);
                Point3D pt2 = GetNeixing(Tri1);
                Center=Point3D.CenterPt(pt1,pt2);
            }
            else
            {
                MessageBox.Show("平面内心计算错误！");
                return null;
            }
            return Center;
        }
    }
}
