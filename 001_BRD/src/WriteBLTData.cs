using System;
using System.Collections.Generic;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 由连续梁的跨径、各跨材料和截面生成 BLTData。梁由桥面系构件（DetailDeck）在各跨端点和最大单元长度处
    /// 划分单元；梁顶高程为 0，桩号沿顺桥向；各支点为平面支承杆件，第一个支点约束水平位移。
    /// </summary>
    public class WriteBLTData
    {
        public BLTData BLTD;

        /// <summary>
        /// 线膨胀系数（混凝土与钢取同一值）
        /// </summary>
        public const float ExpansionCoefficient = 1.0e-5f;

        public WriteBLTData(List<float> spans, float startPos, List<Material> spanMaterials, List<Section> spanSections,
            float maxUnitLength, int horiCount, float horiDis)
        {
            if (spans.Count == 0) throw new Exception("未给出跨径!");
            float total = 0;
            foreach (float s in spans) total += s;

            DetailDeck beam = new DetailDeck(spanSections[0], spanMaterials[0], total, 0, startPos, horiCount, horiDis, Eccentricity.Top);
            beam.LengthDivide(startPos, spans);
            beam.AfterUnitDivide(maxUnitLength);
            beam.GetBasicEdge();
            beam.GetSectionList();
            beam.GetVolumeList();
            beam.GetUnitGroup(0);

            List<float> ends = BasicElement.ConvertList(spans);
            List<Material> materials = new List<Material>();
            List<Section> sections = new List<Section>();
            foreach (Material m in spanMaterials) if (!materials.Contains(m)) materials.Add(m);
            foreach (Section s in spanSections) if (!sections.Contains(s)) sections.Add(s);

            BLTData d = new BLTData();
            UnitGroup units = beam.UnitGroup;
            d.JED = units.UnitCount;
            d.FJED = 0;
            d.JSCB = 0;
            d.JLB = spans.Count + 1;
            d.JEOR = new int[d.JED, 6];
            d.SXZ = new float[d.JED + d.JLB, 8];
            for (int e = 0; e < d.JED; e++)
            {
                Unit unit = units[e];
                int span = SpanOf((unit.iPt.z + unit.jPt.z) / 2 - startPos, ends);
                float h = spanSections[span].GetHeight();
                d.JEOR[e, 0] = unit.iID;
                d.JEOR[e, 1] = unit.jID;
                d.JEOR[e, 2] = sections.IndexOf(spanSections[span]) + 1;
                d.JEOR[e, 3] = sections.IndexOf(spanSections[span]) + 1;
                d.JEOR[e, 4] = materials.IndexOf(spanMaterials[span]) + 1;
                d.JEOR[e, 5] = 1;
                float[] row = { unit.iPt.z, unit.iPt.z, 0, -h, unit.jPt.z, unit.jPt.z, 0, -h };
                for (int k = 0; k < 8; k++) d.SXZ[e, k] = row[k];
            }

            // 支点：起点（节点 1）和各跨终点（记录点）
            d.JLBR = new int[d.JLB, 5];
            for (int s = 0; s < d.JLB; s++)
            {
                int node = s == 0 ? 1 : beam.RecordPtInfos[0][s - 1].Index;
                float pos = s == 0 ? startPos : startPos + ends[s - 1];
                float h = Math.Max(spanSections[Math.Max(s - 1, 0)].GetHeight(), spanSections[Math.Min(s, spans.Count - 1)].GetHeight());
                d.JLBR[s, 0] = node;
                d.JLBR[s, 1] = s == 0 ? 1 : 0;
                d.JLBR[s, 2] = 1;
                d.JLBR[s, 3] = 0;
                d.JLBR[s, 4] = 1;
                d.SXZ[d.JED + s, 0] = pos;
                d.SXZ[d.JED + s, 2] = -h;
            }

            d.YXXJZQD = startPos;
            d.YXXJZZD = startPos + total;
            d.QMXHXFDSHU = horiCount;
            d.QMXHXFDJU = horiDis;
            d.ZLLDXJJD = 0;

            // 截面：各截面的变宽点依次排列
            d.JS0 = sections.Count;
            d.JVS = new int[d.JS0];
            List<float[]> points = new List<float[]>();
            for (int s = 0; s < sections.Count; s++)
            {
                List<float[]> table = WidthTable(sections[s]);
                d.JVS[s] = table.Count;
                points.AddRange(table);
            }
            d.SSC = new float[3, points.Count];
            for (int p = 0; p < points.Count; p++)
            {
                for (int k = 0; k < 3; k++) d.SSC[k, p] = points[p][k];
            }

            // 材料：弹性模量由 kN/m2 换为桥梁荷载试验分析系统所用的 MPa
            d.JM0 = materials.Count;
            d.SEG = new float[d.JM0, 5];
            for (int m = 0; m < materials.Count; m++)
            {
                d.SEG[m, 0] = materials[m].ElasticModulus / 1000;
                d.SEG[m, 1] = materials[m].ElasticModulus / 1000;
                d.SEG[m, 2] = materials[m].BulkDensity;
                d.SEG[m, 3] = ExpansionCoefficient;
            }

            // 直线、平坡的路线：起终点各一个导线点
            d.LXJH.dxdzs = 2;
            d.LXJH.xzh = new float[] { startPos, startPos + total };
            d.LXJH.zgc = new float[2];
            d.LXJH.rbj = new float[2];
            d.LXJH.jdzs = 2;
            d.LXJH.x = new float[] { startPos, startPos + total };
            d.LXJH.y = new float[2];
            d.LXJH.A1 = new float[2];
            d.LXJH.A2 = new float[2];
            d.LXJH.R = new float[2];

            d.JFDJ_OpenSees = 3;
            d.JSFANGAN = 0;
            d.LISANFA = 0;
            d.ZhenXingNumber = 0;
            d.SHITIDYCC = 0.2f;
            d.SHITIDYCD = 1.0f;
            d.JMWGLX = 0;
            BLTD = d;
        }

        private static int SpanOf(float local, List<float> ends)
        {
            for (int i = 0; i < ends.Count; i++)
            {
                if (local <= ends[i]) return i;
            }
            return ends.Count - 1;
        }

        /// <summary>
        /// 截面的变宽点表：自底向上，在各环的每个顶点高度处给出外轮廓宽度（扣除空心）、高度和空心宽；
        /// 宽度在某高度突变时（如翼缘处）该高度给两个点，先下后上。
        /// </summary>
        public static List<float[]> WidthTable(Section section)
        {
            section.GetRingList();
            List<List<Point3D>> rings = section.ringPtList;
            float yMin = float.MaxValue, yMax = float.MinValue;
            List<float> heights = new List<float>();
            foreach (List<Point3D> ring in rings)
            {
                foreach (Point3D p in ring)
                {
                    if (!heights.Contains(p.y)) heights.Add(p.y);
                    if (rings.IndexOf(ring) == 0) { yMin = Math.Min(yMin, p.y); yMax = Math.Max(yMax, p.y); }
                }
            }
            heights.Sort();
            const float eps = 1e-4f;
            List<float[]> table = new List<float[]>();
            foreach (float y in heights)
            {
                if (y < yMin || y > yMax) continue;
                float[] below = y > yMin ? Slice(rings, y - eps) : null;
                float[] above = y < yMax ? Slice(rings, y + eps) : null;
                if (below != null) table.Add(new float[] { below[0] - below[1], y - yMin, below[1] });
                if (above != null && (below == null || Math.Abs(above[0] - below[0]) > 1e-3f || Math.Abs(above[1] - below[1]) > 1e-3f))
                    table.Add(new float[] { above[0] - above[1], y - yMin, above[1] });
            }
            return table;
        }

        /// <summary>
        /// 在高度 y 处外环的宽度和各内环宽度之和
        /// </summary>
        private static float[] Slice(List<List<Point3D>> rings, float y)
        {
            float outer = 0, hollow = 0;
            for (int r = 0; r < rings.Count; r++)
            {
                float xMin = float.MaxValue, xMax = float.MinValue;
                List<Point3D> ring = rings[r];
                for (int i = 0; i < ring.Count; i++)
                {
                    Point3D a = ring[i], b = ring[(i + 1) % ring.Count];
                    if ((a.y - y) * (b.y - y) > 0 || a.y == b.y) continue;
                    float x = a.x + (b.x - a.x) * (y - a.y) / (b.y - a.y);
                    xMin = Math.Min(xMin, x);
                    xMax = Math.Max(xMax, x);
                }
                if (xMax < xMin) continue;
                if (r == 0) outer = xMax - xMin;
                else hollow += xMax - xMin;
            }
            return new float[] { outer, hollow };
        }
    }
}
