using System.Collections.Generic;
using System.Data;
using Geometry.Algorithms;
using Xunit;
using static Geometry.Tests.Shapes;

namespace Geometry.Tests
{
    public class SectionAndAlgebraTests
    {
        [Fact]
        public void SecondMomentOfTriangulatedRectangle()
        {
            Face rect = Polygon(0, -1, -3, 1, -3, 1, 3, -1, 3);
            List<Point3D> tris = new List<Point3D>();
            new DivideFace().Triangulate(rect, ref tris);
            CalculateI ci = new CalculateI();
            Assert.Equal(36f, ci.CalculateIByX(tris), 2);
            Assert.Equal(4f, ci.CalculateIByY(tris), 2);
            Assert.Equal(36f, ci.Ix(tris), 0);
        }

        [Fact]
        public void LinearSolve()
        {
            Linequ eq = new Linequ(3);
            eq.setLinequ(new double[] { 2, 1, -1, -3, -1, 2, -2, 1, 2 }, new double[] { 8, -11, -3 });
            double[] x = eq.Solve();
            Assert.Equal(2, x[0], 6);
            Assert.Equal(3, x[1], 6);
            Assert.Equal(-1, x[2], 6);

            Linequ singular = new Linequ(2);
            singular.setLinequ(new double[] { 1, 2, 2, 4 }, new double[] { 1, 2 });
            Assert.Equal(new double[] { 0, 0 }, singular.Solve());
        }

        [Fact]
        public void Vectors2DLinesAndSegments()
        {
            Vector2D v = new Vector2D(new Point2D(0, 0), new Point2D(3, 4));
            Assert.Equal(5f, v.Length);
            Vector2D n = v.GetFxiangl();
            Assert.Equal(0f, Vector2D.Dot(v, n));
            Assert.Equal(-25f, Vector2D.Kross(v, n));
            ParaLine2D l1 = new ParaLine2D(new Edge2D(new Point2D(0, 0), new Point2D(2, 2)));
            ParaLine2D l2 = new ParaLine2D(new Edge2D(new Point2D(0, 2), new Point2D(2, 0)));
            Point2D x = ParaLine2D.LineIntersect(l1, l2);
            Assert.Equal(1f, x.x, 4);
            Assert.Equal(1f, x.y, 4);
            Assert.Equal(0, ParaLine2D.FindLineIntersection(l1, new ParaLine2D(new Point2D(0, 1), new Vector2D(1, 1))));
            Edge2D yz = new Edge2D(new Edge(P(9, 0, 0), P(9, 3, 4)), Plane.yz);
            Assert.Equal(5f, yz.Length, 4);
            Point2D foot = new Point2D(0, 2).GetProjectPt(new Edge2D(new Point2D(0, 0), new Point2D(2, 0)));
            Assert.Equal(0f, foot.x, 4);
            Assert.Equal(0f, foot.y, 4);
        }

        [Fact]
        public void ParallelAndCoincidentLongLines()
        {
            ParaLine2D l1 = new ParaLine2D(new Point2D(0, 0), new Vector2D(50f, 11.3f));
            Assert.Equal(0, ParaLine2D.FindLineIntersection(l1, new ParaLine2D(new Point2D(0, 50), new Vector2D(150f, 33.9f))));
            Assert.Equal(2, ParaLine2D.FindLineIntersection(l1, new ParaLine2D(new Point2D(150f, 33.9f), new Vector2D(150f, 33.9f))));
        }

        static Section Rectangle()
        {
            GeometryData g = new GeometryData();
            g.m_Geometry = new List<Point3D> { P(0, 0), P(4, 0), P(4, 2), P(0, 2) };
            return new Section(new List<GeometryData> { g }, 1);
        }

        static void Map(Section s, params string[] rows)
        {
            foreach (string r in rows)
                s.AddParaMap("", "length", "", r);
        }

        [Fact]
        public void ComponentPointsSolvedFromMapTable()
        {
            Section s = Rectangle();
            Assert.Equal("0_4", s.MapTable.Rows[0]["ParaMap"]);
            s.CoreGeoParaList = new Dictionary<string, float> { { "W", 6 }, { "H", 3 } };
            Map(s, "pts_0_x=0", "pts_0_y=0", "pts_1_x=W", "pts_1_y=0", "pts_2_x=0", "pts_2_y=H", "pts_3_x+pts_1_x=0", "pts_3_y=0");
            Assert.True(s.SolutionMapTable(4, s.MapTable));
            List<GeometryData> geo = s.GetGeometryDataByCorePara(s.MapTable);
            Assert.Single(geo);
            Point3D[] pts = geo[0].m_Geometry.ToArray();
            Assert.Equal(new[] { 0f, 6f, 6f, 0f }, System.Array.ConvertAll(pts, p => p.x));
            Assert.Equal(new[] { 0f, 0f, 3f, 3f }, System.Array.ConvertAll(pts, p => p.y));
        }

        [Fact]
        public void UnderdeterminedMapTableIsRejected()
        {
            Section s = Rectangle();
            s.CoreGeoParaList = new Dictionary<string, float>();
            Map(s, "pts_0_x=0", "pts_0_y=0", "pts_1_x=2");
            Assert.False(s.SolutionMapTable(4, s.MapTable));
            Assert.Null(s.PointList);
        }
    }
}
