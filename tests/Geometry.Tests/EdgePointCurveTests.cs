using System;
using System.Collections.Generic;
using System.Linq;
using Xunit;
using static Geometry.Tests.Shapes;

namespace Geometry.Tests
{
    public class EdgePointCurveTests
    {
        [Fact]
        public void SegmentIntersectionAndIntersectionPoint()
        {
            Edge e = new Edge();
            Assert.True(e.SegmentIntersect(P(0, 0), P(2, 2), P(0, 2), P(2, 0)));
            Assert.False(e.SegmentIntersect(P(0, 0), P(1, 1), P(3, 0), P(4, 1)));
            Point3D x = Edge.GetIntersectedPt(new Edge(P(0, 0), P(2, 2)), new Edge(P(0, 2), P(2, 0)));
            Assert.Equal(1f, x.x, 4);
            Assert.Equal(1f, x.y, 4);
        }

        [Fact]
        public void EdgeDivideByLengths()
        {
            Edge edge = new Edge(P(0, 0), P(10, 0));
            List<Edge> parts = Edge.EdgeDivide(edge, new List<float> { 3, 4 });
            Assert.Equal(new[] { 3f, 7f }, parts.Select(p => p.Length).ToArray());
            Assert.Null(Edge.EdgeDivide(edge, new List<float> { 6, 5 }));
            Assert.Null(Edge.EdgeDivide(edge, new List<float> { 3, 0 }));
        }

        [Fact]
        public void CollinearSegmentsAndEdgeFromArrays()
        {
            Edge e = new Edge();
            Assert.False(e.SegmentIntersect(P(0, 0), P(1, 0), P(2, 0), P(3, 0)));
            Assert.True(e.SegmentIntersect(P(0, 0), P(2, 0), P(1, 0), P(3, 0)));
            Edge a = new Edge(new float[] { 0, 0, 0 }, new float[] { 10, 0, 0 });
            Assert.Equal(new[] { 3f, 7f }, Edge.EdgeDivide(a, new List<float> { 3, 4 }).Select(p => p.Length).ToArray());
        }

        [Fact]
        public void EdgeFromDirectionLeavesCallerVector()
        {
            Vector dir = new Vector(0, 3, 4);
            Edge e = new Edge(P(1, 0), dir, 10);
            Assert.Equal(6f, e.endPoint.y, 4);
            Assert.Equal(8f, e.endPoint.z, 4);
            Assert.Equal(5f, dir.Length(), 4);
        }

        [Fact]
        public void PointDistanceMoveAndRotate()
        {
            Assert.Equal(5f, Point3D.Distance(P(0, 0), P(3, 4)));
            Assert.Equal(2f, Point3D.Distance(P(5, 2), P(0, 0), P(1, 0)), 4);
            List<Point3D> moved = Point3D.Move(new List<Point3D> { P(0, 0), P(1, 0), P(1, 1) }, new Vector(3, 0, 0));
            Assert.Equal(new[] { 3f, 4f, 4f }, moved.Select(p => p.x).ToArray());
            Point3D r = Point3D.GetRotatedPt((float)(Math.PI / 2), new Vector(0, 0, 1), P(1, 0));
            Assert.Equal(0f, r.x, 4);
            Assert.Equal(1f, r.y, 4);
        }

        [Fact]
        public void RotationAboutAxisOfLengthTwo()
        {
            Point3D r = Point3D.GetRotatedPt((float)(Math.PI / 2), new Vector(0, 0, 2), P(1, 0));
            Assert.Equal(0f, r.x, 4);
            Assert.Equal(1f, r.y, 4);
        }

        [Fact]
        public void TranslatedCurveEdgesAllMove()
        {
            Curve c = new Curve(new List<Point3D> { P(0, 0), P(1, 0), P(2, 0) });
            List<Edge> moved = c.EdgeListTranslation(new Vector(0, 2, 0));
            Assert.All(moved, e => Assert.Equal(2f, e.y2, 4));
            Assert.Throws<Exception>(() => new Curve().EdgeListTranslation(new Vector(0, 1, 0)));
        }

        [Fact]
        public void ParabolaHeightLengthAndEdges()
        {
            ParabolaCurve p = new ParabolaCurve(P(0, 1, 100), 10, 2);
            Assert.Equal(3f, p.GetYPos(105), 3);
            Assert.Equal(1f, p.GetYPos(100), 3);
            List<Edge> edges = p.GetEdgeList(4);
            Assert.Equal(4, edges.Count);
            Assert.Equal(3f, edges[1].y2, 3);
            Assert.Equal((float)(10 / 3.0 * (Math.Sqrt(1 + 16 * 4 / 100.0) + 2)), p.Length, 3);
        }

        [Fact]
        public void ArcHeightLengthAndEdges()
        {
            ArcCurve a = new ArcCurve(P(0, 1, 100), 10, 2);
            Assert.Equal(3f, a.GetYPos(105), 3);
            Assert.Equal(1f, a.GetYPos(100), 3);
            List<Edge> edges = a.GetEdgeList(4);
            Assert.Equal(3f, edges[1].y2, 3);
            ArcCurve half = new ArcCurve(P(0, 0, 0), 10, 5, 8);
            Assert.Equal((float)(5 * Math.PI), half.Length, 2);
            Assert.Equal(8, half.EdList.Count);
        }

        [Fact]
        public void FlatArcLiesAlongSpan()
        {
            List<Edge> edges = new ArcCurve(P(0, 1, 100), 10, 0).GetEdgeList(4);
            Assert.Equal(new[] { 100f, 102.5f, 105f, 107.5f }, edges.Select(e => e.z1).ToArray());
            Assert.All(edges, e => Assert.Equal(1f, e.y2));
            Assert.Equal(10f, new ArcCurve(P(0, 0, 0), 10, 0, 4).Length);
        }

        [Fact]
        public void CatenaryReachesGivenRise()
        {
            CatenaryCurve c = new CatenaryCurve(P(0, 1, 100), 10, 2);
            Assert.Equal(3f, c.GetYPos(105), 3);
            Assert.Equal(1f, c.GetYPos(100), 3);
            Assert.Equal(3f, c.GetEdgeList(4)[1].y2, 3);
            Assert.InRange(c.Length, 10.9f, 11.05f);
        }
    }
}
