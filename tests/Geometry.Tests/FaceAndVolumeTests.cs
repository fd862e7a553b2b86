using System;
using System.Collections.Generic;
using System.Linq;
using Xunit;
using static Geometry.Tests.Shapes;

namespace Geometry.Tests
{
    public class FaceAndVolumeTests
    {
        [Fact]
        public void FaceAreaNormalCentreAndDistance()
        {
            Face f = Square(0, 0, 2);
            Assert.Equal(4f, new Face().PolygonArea3D(f), 3);
            f.GetNormalOfFace(ref f);
            Assert.True(f.HaveNormal);
            Assert.Equal(0f, f.Normal.x, 4);
            Assert.Equal(0f, f.Normal.y, 4);
            Assert.NotEqual(0f, f.Normal.z);
            Point3D c = Face.CenterPt(f);
            Assert.Equal(1f, c.x, 3);
            Assert.Equal(1f, c.y, 3);
            Assert.Equal(5f, Face.Distance(P(1, 1, 5), f), 3);
        }

        [Fact]
        public void DistanceToPlaneSeedAndCentreOfClockwiseFace()
        {
            Assert.Equal(5f, Face.Distance(P(1, 1, 5), new Face(P(0, 0, 0), new Vector(0, 0, 2))), 3);
            Point3D c = Face.CenterPt(Polygon(0, 0, 0, 0, 2, 2, 2, 2, 0));
            Assert.Equal(1f, c.x, 3);
            Assert.Equal(1f, c.y, 3);
        }

        [Fact]
        public void CloneCopiesEdgesDeeply()
        {
            Face f = Square(0, 0, 2);
            Face c = (Face)f.Clone();
            Assert.NotSame(f.EdgeList, c.EdgeList);
            c.EdgeList[0].beginPoint.x = 9;
            Assert.Equal(0f, f.EdgeList[0].beginPoint.x);
        }

        [Fact]
        public void ConcaveFaceAreaIsPositive()
        {
            Face l = Polygon(0, 0, 0, 4, 0, 4, 1, 1, 1, 1, 3, 0, 3);
            Assert.Equal(6f, new Face().PolygonArea3D(l), 3);
        }

        [Fact]
        public void FaceMoveCopyAndRotate()
        {
            Face f = Square(0, 0, 2);
            Face moved = Face.CopyAndMove(f, new Vector(0, 0, 5));
            Assert.All(moved.EdgeList, e => Assert.Equal(5f, e.beginPoint.z));
            Assert.All(f.EdgeList, e => Assert.Equal(0f, e.beginPoint.z));
            Face shifted = new Face().PingYi(f, new Vector(1, 0, 0));
            Assert.Equal(1f, shifted.EdgeList[0].beginPoint.x);

            Face turned = Face.GetRotatedFace(new Vector(0, 0, 1), new Vector(1, 0, 0), f);
            Assert.All(turned.EdgeList, e => Assert.Equal(0f, e.beginPoint.x, 4));
            Assert.Equal(4f, Math.Abs(new Face().PolygonArea3D(turned)), 3);
        }

        [Fact]
        public void RotationOntoOppositeZFlipsFace()
        {
            Face f = Face.GetRotatedFace(new Vector(0, 0, 1), new Vector(0, 0, -1), Polygon(0, 0, 0, 2, 0, 2, 1, 0, 1));
            f.GetNormalOfFace(ref f);
            Assert.True(f.Normal.z < 0);
        }

        [Fact]
        public void StrenchExtrudesFaceIntoPrism()
        {
            Volume v = new Volume().Strench(Square(0, 0, 2), new Vector(0, 0, 3));
            Assert.Equal(6, v.FaceList.Count);
            List<Edge> frame = v.GetVolumeFrame();
            Assert.Equal(24, frame.Count);
            Assert.Equal(3f, frame.Max(e => Math.Max(e.z1, e.z2)));
            Assert.Equal(32f, v.FaceList.Sum(f => Math.Abs(new Face().PolygonArea3D(f))), 2);
        }

        [Fact]
        public void LinkTwoFaceJoinsCapsWithSideFaces()
        {
            Face bottom = Polygon(0, 0, 0, 3, 0, 0, 3);
            Face top = Polygon(2, 0, 0, 3, 0, 0, 3);
            Volume v = new Volume().LinkTwoFace(bottom, top);
            Assert.Equal(5, v.FaceList.Count);
            Point3D inside = P(1, 1, 1);
            Assert.All(v.FaceList, f => Assert.True(Vector.Dot(new Vector(inside, f.EdgeList[0].beginPoint), f.Normal) > 0));
        }

        [Fact]
        public void SectionsBetweenOppositelyWoundFaces()
        {
            List<Face> r = new Volume().Strench(Square(0, 0, 2), Polygon(4, 0, 0, 0, 2, 2, 2, 2, 0), 1);
            Assert.Equal(3, r.Count);
            Assert.Equal(4f, Math.Abs(new Face().PolygonArea3D(r[1])), 3);
        }

        [Fact]
        public void VolumeExpandCentresCopies()
        {
            Volume v = new Volume().Strench(Square(0, 0, 2), new Vector(0, 0, 1));
            v.VolumeExpand(3, 10, new Vector(1, 0, 0));
            Assert.Equal(18, v.FaceList.Count);
            List<Edge> frame = v.GetVolumeFrame();
            Assert.Equal(-10f, frame.Min(e => e.x1), 3);
            Assert.Equal(12f, frame.Max(e => e.x1), 3);
            Assert.Throws<Exception>(() => v.VolumeExpand(2, 0, new Vector(1, 0, 0)));
        }

        [Fact]
        public void SymmetryAndMoveCopyByFace()
        {
            Volume vol = new Volume();
            List<Point3D> mirrored = vol.SymmetryByFace(P(0, 0, 0), new Vector(0, 0, 2), new List<Point3D> { P(1, 1, 3) });
            Assert.Equal(-3f, mirrored[0].z, 4);
            Assert.Null(vol.SymmetryByFace(P(0, 0, 0), new Vector(0, 0, 1), new List<Point3D>()));

            Volume box = vol.Strench(Square(0, 0, 2), new Vector(0, 0, 1));
            Volume copy = vol.MoveCopyByFace(box, new Vector(0, 4, 0), 2);
            Assert.Equal(6, copy.FaceList.Count);
            Assert.Equal(2f, copy.GetVolumeFrame().Min(e => e.y1), 4);
            Assert.Null(vol.MoveCopyByFace(new Volume(), new Vector(0, 1, 0), 1));
        }

        [Fact]
        public void TriangulateConcavePolygon()
        {
            Face l = Polygon(0, 0, 0, 4, 0, 4, 1, 1, 1, 1, 3, 0, 3);
            List<Point3D> tris = new List<Point3D>();
            new DivideFace().Triangulate(l, ref tris);
            Assert.Equal(12, tris.Count);
            float area = 0;
            for (int i = 0; i < tris.Count; i += 3)
                area += Vector.Cross(new Vector(tris[i], tris[i + 1]), new Vector(tris[i], tris[i + 2])).Length() / 2;
            Assert.Equal(6f, area, 3);
        }

        [Fact]
        public void FaceSetOperationsAndPointLocation()
        {
            Face a = Square(0, 0, 2);
            Face b = Square(1, 1, 2);
            Face op = new Face();
            Assert.Equal(1f, Math.Abs(op.PolygonArea3D(op.Intersection(a, b))), 3);
            Assert.Equal(7f, Math.Abs(op.PolygonArea3D(op.Union(a, b))), 3);
            Assert.Equal(3f, Math.Abs(op.PolygonArea3D(op.Difference(a, b))), 3);
            Assert.Equal(6f, Math.Abs(op.PolygonArea3D(op.EXclusiveOr(a, b))), 3);
            Assert.NotEqual(op.PointLocation(a, P(1, 1)), op.PointLocation(a, P(5, 5)));
        }

        [Fact]
        public void FaceSetOperationsOnSquaresTouchingAtACorner()
        {
            Face a = Square(0, 0, 1);
            Face b = Square(1, 1, 1);
            Face op = new Face();
            Face xor = op.EXclusiveOr(a, b);
            DealFacewithHole rings = new DealFacewithHole();
            rings.GetHole(xor);
            Assert.Equal(2, rings.HoleList.Count);
            Assert.All(rings.HoleList, r => Assert.Equal(1f, Math.Abs(op.PolygonArea3D(r)), 3));
            Assert.Equal(2f, Math.Abs(op.PolygonArea3D(xor)), 3);
            Assert.Equal(2f, Math.Abs(op.PolygonArea3D(op.Union(a, b))), 3);
            Assert.Empty(op.Intersection(a, b).EdgeList);
            Assert.Equal(1f, Math.Abs(op.PolygonArea3D(op.Difference(a, b))), 3);
        }

        static float BottomArea(Volume v)
        {
            return v.FaceList.Where(f => f.Normal.z < 0).Sum(f => Math.Abs(new Face().PolygonArea3D(f)));
        }

        [Fact]
        public void SolidSetOperations()
        {
            Volume op = new Volume();
            Volume a = op.Strench(Square(0, 0, 2), new Vector(0, 0, 2));
            Volume b = op.Strench(Square(1, 1, 2), new Vector(0, 0, 2));
            Volume both = op.Intersection(a, b);
            Assert.Equal(6, both.FaceList.Count);
            List<Edge> frame = both.GetVolumeFrame();
            Assert.Equal(1f, frame.Min(e => Math.Min(e.x1, e.y1)), 3);
            Assert.Equal(2f, frame.Max(e => Math.Max(e.x1, e.y1)), 3);
            Assert.Equal(7f, BottomArea(op.Union(a, b)), 3);
            Assert.Equal(3f, BottomArea(op.Difference(a, b)), 3);
            Assert.Equal(6f, BottomArea(op.ExclusiveOr(a, b)), 3);
        }

        [Fact]
        public void FaceWithHoleSplitsIntoLoops()
        {
            List<Edge> edges = new List<Edge>(Square(0, 0, 4).EdgeList);
            edges.AddRange(Polygon(0, 1, 1, 1, 2, 2, 2, 2, 1).EdgeList);
            DealFacewithHole d = new DealFacewithHole();
            Assert.True(d.GetHole(new Face(edges)));
            Assert.Equal(2, d.HoleList.Count);

            DealFacewithHole nan = new DealFacewithHole();
            nan.GetHole(Polygon(0, float.NaN, 0, 1, 0, 1, 1));
            Assert.Empty(nan.HoleList);
        }
    }
}
