using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using Geometry;
using Microsoft.Win32;
using Xunit;

namespace openglFramework.Tests
{
    public class ModelTests
    {
        /// <summary>A unit brick (with twoBricks a second one beside it, x from 1 to 2) whose
        /// nodes carry the stress stress(node) for step 1.</summary>
        static Bridge3DShow Brick(Func<Point3D, StressVector> stress, bool twoBricks = false)
        {
            Bridge3DShow m = new Bridge3DShow();
            float[,] p = { { 0, 0, 0 }, { 1, 0, 0 }, { 1, 1, 0 }, { 0, 1, 0 }, { 0, 0, 1 }, { 1, 0, 1 }, { 1, 1, 1 }, { 0, 1, 1 },
                           { 2, 0, 0 }, { 2, 1, 0 }, { 2, 0, 1 }, { 2, 1, 1 } };
            for (int i = 0; i < (twoBricks ? 12 : 8); i++) m.AddNodeValue(i + 1, new Point3D(p[i, 0], p[i, 1], p[i, 2]));
            m.AddSolidSerie(1, "solid");
            Assert.True(m.AddSolid(1, 1, 1, 2, 3, 4, 5, 6, 7, 8, Color.Red));
            if (twoBricks) Assert.True(m.AddSolid(1, 2, 2, 9, 10, 3, 6, 11, 12, 7, Color.Red));
            foreach (Node n in m.NodeList.Values)
                n.TmpStress[1] = new List<StressVector> { stress(n.PosOrigin) };
            m.GetNodeStressByManyNodes(1);
            return m;
        }

        [Fact]
        public void SectionIntegralGivesTheAxialForceOfAUniformStress()
        {
            Vector normal = new Vector(1, 0, 0), across = new Vector(0, 1, 0);
            // Across a brick, and on the face between two bricks, which counts once.
            foreach (float x in new[] { 0.5f, 1f })
            {
                Bridge3DShow m = Brick(p => new StressVector(100, 0, 0, 0, 0, 0, 0, 0), x == 1);
                Point3D centre = new Point3D(x, 0.5f, 0.5f);
                m.GetsubdivisionCells(1, new Rectangular(centre, across, normal, 1, 1));
                double n = 0, qx = 0, qy = 0, mx = 0, my = 0, m0 = 0;
                Assert.True(m.SectionIntegral(1, normal, across, centre, 1, 1, 1, ref n, ref qx, ref qy, ref mx, ref my, ref m0));
                Assert.Equal(0.1, n, 4);
                Assert.Equal(0, qx, 4);
                // The cut, drawn in a section view: two triangles over the unit square.
                OpenGLControlProfessional section = new OpenGLControlProfessional();
                Assert.True(m.ProSection(1, new Rectangular(centre, across, normal, 1, 1), StressType.X_STRESS, 1, section));
                Assert.Equal(2, section.entities.Values.OfType<TriangularFace>().Count());
            }
            // Across both bricks (the plane z = 0.5), two regions that meet along the mesh line
            // x = 1, and two that meet at x = 1.5, across the second brick's centre: each brick's
            // cut counts once.
            Bridge3DShow two = Brick(p => new StressVector(0, 0, 100, 0, 0, 0, 0, 0), true);
            Vector up = new Vector(0, 0, 1);
            int k = 0;
            foreach (float edge in new[] { 1f, 1.5f })
            {
                double sum = 0;
                foreach (float[] xs in new[] { new[] { 0, edge }, new[] { edge, 2 } })
                {
                    k++;
                    Point3D centre = new Point3D((xs[0] + xs[1]) / 2, 0.5f, 0.5f);
                    two.GetsubdivisionCells(k, new Rectangular(centre, normal, up, 1, xs[1] - xs[0]));
                    double n = 0, qx = 0, qy = 0, mx = 0, my = 0, m0 = 0;
                    Assert.True(two.SectionIntegral(k, up, normal, centre, xs[1] - xs[0], 1, 1, ref n, ref qx, ref qy, ref mx, ref my, ref m0));
                    sum += n;
                }
                Assert.Equal(0.2, sum, 4);
            }
        }

        [Fact]
        public void StressAtAPointOnANodeIsThatNodesStress()
        {
            // Sx is 10 at z = 0 and 30 at z = 1; the plane x + y = 0 touches the brick only
            // along its edge through nodes 1 and 5.
            Bridge3DShow m = Brick(p => new StressVector(10 + 20 * p.z, 0, 0, 0, 0, 0, 0, 0));
            double result = 0;
            Assert.True(m.SectionGetPoint(1, new Vector(1, 1, 0), new Point3D(0, 0, 0), 1, ref result));
            Assert.Equal(5, result, 3);
            Assert.True(m.SectionGetPoint(1, new Vector(1, 1, 0), new Point3D(0, 0, 1), 1, ref result));
            Assert.Equal(15, result, 3);
        }

        [Fact]
        public void PrincipalStressesComeFromTheComponents()
        {
            StressVector s = new StressVector();
            s.GetMainStress(50, -50, 0, 0, 0, 0);
            Assert.Equal(50, s.Principal_1st, 6);
            Assert.Equal(0, s.Principal_2nd, 6);
            Assert.Equal(-50, s.Principal_3rd, 6);
            Assert.Equal(Math.Sqrt(7500), s.q, 6);
            s.GetMainStress(0, 0, 0, 30, 0, 0);
            Assert.Equal(30, s.Principal_1st, 5);
            Assert.Equal(-30, s.Principal_3rd, 5);
        }

        const string Dxf = "0\nSECTION\n2\nENTITIES\n" +
            "0\nLINE\n8\n0\n10\n2\n20\n1\n30\n0\n11\n12\n21\n1\n31\n0\n" +
            "0\nLINE\n8\n0\n10\n12\n20\n1\n30\n0\n11\n12\n21\n5\n31\n0\n" +
            "0\nLINE\n8\n0\n10\n12\n20\n5\n30\n0\n11\n2\n21\n5\n31\n0\n" +
            "0\nLINE\n8\n0\n10\n2\n20\n5\n30\n0\n11\n2\n21\n1\n31\n0\n" +
            "0\nENDSEC\n0\nEOF\n";

        [Fact]
        public void DxfLinesJoinIntoAClosedSectionMovedToTheOrigin()
        {
            List<LineLoop> loops = new EntityProfessional().GetLineLoopsFromDxf(new StringReader(Dxf));
            LineLoop loop = Assert.Single(loops);
            Assert.True(loop.isClose);
            Assert.Equal(0, loop.PointList.Min(p => p.y), 4);
            Assert.Equal(-5, loop.PointList.Min(p => p.x), 4);
            Assert.Equal(5, loop.PointList.Max(p => p.x), 4);
        }

        [Fact]
        public void DxfReadsEveryKindAndWritesLinesBack()
        {
            string text = "0\nSECTION\n2\nENTITIES\n" +
                "0\nLWPOLYLINE\n90\n3\n70\n1\n10\n0\n20\n0\n10\n4\n20\n0\n10\n4\n20\n3\n" +
                "0\nCIRCLE\n10\n1\n20\n1\n30\n0\n40\n2\n" +
                "0\nARC\n10\n0\n20\n0\n30\n0\n40\n1\n50\n0\n51\n90\n" +
                "0\n3DFACE\n10\n0\n20\n0\n30\n0\n11\n1\n21\n0\n31\n0\n12\n1\n22\n1\n32\n0\n13\n0\n23\n1\n33\n0\n" +
                "0\nEOF\n";
            List<EntityProfessional> all = new EntityProfessional().ReadAllUnitFromDXF(new StringReader(text));
            Assert.Equal(new[] { typeof(LineLoop), typeof(Circle), typeof(Arc), typeof(Polygon) }, all.Select(e => e.GetType()));
            LineLoop lp = (LineLoop)all[0];
            Assert.True(lp.isClose);
            Assert.Equal(3, lp.edgeList.Count);

            StringWriter w = new StringWriter();
            w.WriteLine("0\nSECTION\n2\nENTITIES");
            new Line(new Point3D(1.5f, 2, 3), new Point3D(4, 5, 6.25f)).WriteDXF(w);
            w.WriteLine("0\nEOF");
            Line back = (Line)Assert.Single(new EntityProfessional().ReadAllUnitFromDXF(new StringReader(w.ToString())));
            Assert.Equal(1.5f, back.StartPoint.x);
            Assert.Equal(6.25f, back.EndPoint.z);
            Assert.Equal(Math.Sqrt(2.5 * 2.5 + 9 + 3.25 * 3.25), back.Getlength(), 4);
        }

        [Fact]
        public void CopyOfAFacePolygonKeepsItsTriangles()
        {
            Polygon face = new Polygon(new Face(new List<Point3D> { new Point3D(0, 0, 0), new Point3D(2, 0, 0), new Point3D(2, 1, 0), new Point3D(0, 1, 0) }), Color.Red);
            Polygon copy = (Polygon)face.Duplicate();
            Assert.Equal(face.m_TriangeFace.Select(p => new[] { p.x, p.y, p.z }), copy.m_TriangeFace.Select(p => new[] { p.x, p.y, p.z }));
        }

        [Fact]
        public void LinesInAPlaneOfConstantYCrossWhereTheyMeet()
        {
            Point3D p = new StressIntegral().GetInsectedPoint(new Line(new Point3D(0, 3, 0), new Point3D(2, 3, 2)), new Line(new Point3D(0, 3, 2), new Point3D(2, 3, 0)));
            Assert.Equal(new[] { 1f, 3f, 1f }, new[] { p.x, p.y, p.z });
        }

        [Fact]
        public void RotationAboutALongAxisKeepsItsAngle()
        {
            Quaternion q = new Quaternion(0, 0, 0, 1);
            q.AxisToQuat(new Vector(0, 0, 2), 1f);
            Vector axis = new Vector();
            float angle = 0;
            q.GetAxisAngle(ref axis, ref angle);
            Assert.Equal(1f, angle, 4);
            Assert.Equal(1f, axis.z, 4);
        }

        [Fact]
        public void CircleLiesAtItsCentresHeightAndMovesWithIt()
        {
            Circle c = new Circle(1, 1, 5, 2, new Vector(0, 0, 1), Color.Red, true);
            float x0 = 1e9f, y0 = 1e9f, z0 = 1e9f, x1 = -1e9f, y1 = -1e9f, z1 = -1e9f;
            c.BoundingBox(ref x0, ref y0, ref z0, ref x1, ref y1, ref z1);
            Assert.Equal(5f, z0);
            Assert.Equal(5f, z1);
            c.Move(3, 0, 0);
            StringWriter w = new StringWriter();
            c.WriteDXF(w);
            Assert.Contains("\n 10\n4\n 20\n1\n 30\n5\n", w.ToString().Replace("\r", ""));
        }

        [Fact]
        public void FileTypeRegistersOverAnExtensionLeftWithoutItsType()
        {
            Registry.ClassesRoot.CreateSubKey(".ogltst2").Close();
            try
            {
                RegistryHelper.RegistFileType(".ogltst2");
                Assert.NotNull(Registry.ClassesRoot.OpenSubKey(@"OGLTST2 FileType\Shell\Open\Command"));
            }
            finally
            {
                RegistryHelper.UnRegistFileType(".ogltst2");
            }
        }

        [Fact]
        public void StlFacetIsFiftyBytesWithItsNormal()
        {
            Polygon p = new Polygon(new List<Point3D> { new Point3D(0, 0, 0), new Point3D(1, 0, 0), new Point3D(0, 1, 0) }, Color.Red, new Vector(0, 0, 1));
            MemoryStream ms = new MemoryStream();
            p.WriteBinarySTL(new BinaryWriter(ms));
            Assert.Equal(50, ms.Length);
            ms.Position = 0;
            BinaryReader r = new BinaryReader(ms);
            Assert.Equal(new[] { 0f, 0f, 1f, 0f, 0f, 0f, 1f, 0f, 0f }, Enumerable.Range(0, 9).Select(i => r.ReadSingle()));
        }

        [Fact]
        public void FileTypeRegistrationQuotesTheOpenCommand()
        {
            RegistryHelper.RegistFileType(".ogltst");
            try
            {
                using (RegistryKey k = Registry.ClassesRoot.OpenSubKey(@"OGLTST FileType\Shell\Open\Command"))
                {
                    string cmd = (string)k.GetValue("");
                    Assert.StartsWith("\"", cmd);
                    Assert.EndsWith("\" \"%1\"", cmd);
                }
                Assert.True(RegistryHelper.FileTypeRegistered(".ogltst"));
            }
            finally
            {
                RegistryHelper.UnRegistFileType(".ogltst");
            }
            Assert.False(RegistryHelper.FileTypeRegistered(".ogltst"));
        }
    }
}
