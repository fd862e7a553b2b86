using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Geometry;
using Xunit;

namespace BRD.Tests
{
    public class SectionTests
    {
        [Fact]
        public void ParametricSections_KeepHeightAndRadii()
        {
            OthSectionRing ring = new OthSectionRing();
            ring.R1 = 3;
            ring.R2 = 1.5f;
            Assert.Equal(6f, ring.GetHeight());
            ring.GetRingList();
            // Twelve-sided rings: 3 R^2 each, so 3 * (9 - 2.25).
            Assert.Equal(20.25f, ring.GetQLJCSection().Area, 2);

            // Read back from its own outline, the ring keeps the inner radius.
            List<Point3D> outline = new List<Point3D>(ring.ringPtList[0]);
            outline.AddRange(ring.ringPtList[1]);
            OthSectionRing copy = new OthSectionRing(outline);
            Assert.Equal(3f, copy.R1, 3);
            Assert.Equal(1.5f, copy.R2, 3);

            BoxSection1_2A box = new BoxSection1_2A();
            box.H = 7;
            Assert.Equal(7f, box.GetHeight());
        }

        [Fact]
        public void HollowSections_CentreOnTheirAxisAndReadBackFromTheirOutline()
        {
            foreach (Section section in new Section[] { new HolSectionB(), new HolSectionC(), new HolSectionD(), new HolSectionE() })
            {
                section.GetRingList();
                List<Point3D> points = section.ringPtList.SelectMany(r => r).ToList();
                // Rebuilt from its own points, the section gives the same outline and hole.
                Section copy = (Section)Activator.CreateInstance(section.GetType(), points);
                copy.GetRingList();
                List<Point3D> again = copy.ringPtList.SelectMany(r => r).ToList();
                for (int i = 0; i < points.Count; i++)
                {
                    Assert.Equal(points[i].x, again[i].x, 4);
                    Assert.Equal(points[i].y, again[i].y, 4);
                }

                // A centred member puts the axis midway up the section, on the middle of its bottom
                // edge (which runs from -BW/2 to BW/2).
                float height = section.GetHeight();
                section.OriginChange(Eccentricity.Center);
                List<Point3D> bottom = section.ringPtList[0].Where(p => p.y < 0.001f - height / 2).ToList();
                Assert.Equal(2, bottom.Count);
                Assert.Equal(0f, bottom[0].x + bottom[1].x, 4);
            }
        }

        [Fact]
        public void BoxSections_WithWiderLeftCantilever_KeepTheirWebsAsThick()
        {
            // Each outer cell's corner under the top slab stands as far in from its web on the left
            // as on the right: the left cell's corner mirrors the right cell's.
            BoxSection1_3A threeCells = new BoxSection1_3A();
            threeCells.DL = 3;
            threeCells.CL = 0.5f;
            threeCells.GetRingList();
            Assert.Equal(-threeCells.ringPtList[3][6].x, threeCells.ringPtList[1][1].x, 4);

            BoxSection1_2A twoCells = new BoxSection1_2A();
            twoCells.DL = 3;
            twoCells.CL = 0.5f;
            twoCells.GetRingList();
            Assert.Equal(-twoCells.ringPtList[2][6].x, twoCells.ringPtList[1][1].x, 4);

            BoxSection1_1A oneCell = new BoxSection1_1A();
            oneCell.DL = 3;
            oneCell.CL = 0.5f;
            oneCell.GetRingList();
            Assert.Equal(-oneCell.ringPtList[1][6].x, oneCell.ringPtList[1][1].x, 4);
        }

        [Fact]
        public void ThrustPier_ReachesDownItsWholeLength()
        {
            // A pier 1 m above its springings, with h1 = 5 and h2 = 3, runs from 11 down to 2.
            DetailOnePier pier = new DetailOnePier(new OthSectionRectAngle(), null, new PointInfo(new Point3D(0, 10, 0), 5),
                new PointInfo(new Point3D(0, 10, 4), 9), 5, 3, 1, 1, 0, Eccentricity.Center);
            pier.GetBasicEdge();
            pier.GetSectionList(new OthSectionRectAngle(), new OthSectionRectAngle());
            pier.GetVolumeList();
            pier.GetUnitGroup(0);
            Assert.Equal(2, pier.UnitGroup.UnitCount);
            Assert.Equal(11f, pier.UnitGroup[0].iPt.y, 4);
            Assert.Equal(5f, pier.UnitGroup[0].jPt.y, 4);
            Assert.Equal(2f, pier.UnitGroup[1].jPt.y, 4);
        }

        private const string RectangleDxf =
            "0\nSECTION\n2\nENTITIES\n" +
            "0\nLINE\n8\n0\n10\n0\n20\n0\n30\n0\n11\n2\n21\n0\n31\n0\n" +
            "0\nLINE\n8\n0\n10\n2\n20\n0\n30\n0\n11\n2\n21\n1\n31\n0\n" +
            "0\nLINE\n8\n0\n10\n2\n20\n1\n30\n0\n11\n0\n21\n1\n31\n0\n" +
            "0\nLINE\n8\n0\n10\n0\n20\n1\n30\n0\n11\n0\n21\n0\n31\n0\n" +
            "0\nENDSEC\n0\nEOF\n";

        [Fact]
        public void Library_TakesParametricAndDxfSections()
        {
            BrModel main = FormHelper.Main();
            frmMaterialAndSection library = main.frmMS;
            int before = library.SelectedSections.Count;

            FormHelper.Field<ComboBox>(library, "cboxSectionType").SelectedIndex = 1;
            FormHelper.Field<TabControl>(library, "tabControl").SelectedIndex = 1;
            library.Show();
            FormHelper.Field<Button>(library, "btnAddSection").PerformClick();
            library.Hide();
            Section ring = library.SelectedSections[before];
            Assert.Equal("环", ring.GetSectionType());
            Assert.EndsWith(":环", ring.GetID_Name());
            Assert.Equal(4f, ring.GetHeight());

            DXFSection plate = new DXFSection(new StringReader(RectangleDxf), "板");
            library.AddSection(plate);
            Assert.Same(plate, library.SelectedSections[before + 1]);
            Assert.Equal(2f, plate.GetQLJCSection().Area, 3);
            Assert.Equal(1f, plate.GetHeight(), 3);
        }
    }
}
