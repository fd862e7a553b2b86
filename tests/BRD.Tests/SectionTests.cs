using System;
using System.Collections.Generic;
using System.IO;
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
