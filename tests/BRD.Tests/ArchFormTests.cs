using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using openglFramework;
using Xunit;

namespace BRD.Tests
{
    /// <summary>
    /// Each design form takes a small arch bridge with the library's material and section, builds
    /// its members, and on Confirm hands them to the main window's 3D view.
    /// </summary>
    public class ArchFormTests
    {
        private static void Confirm(BasicForm form)
        {
            FormHelper.Build(form);
            form.Confirm();
            BrModel.brm.QLJCDataLoad();
        }

        private static int UnitCount(IEnumerable<BasicElement> elements)
        {
            return elements.Sum(e => e.UnitGroup.UnitCount);
        }

        [Fact]
        public void HalfThroughArch_BuildsMembersAndShowsThem()
        {
            BrModel main = FormHelper.Main();
            frmMidArchBrd form = new frmMidArchBrd();
            form.cBoxItemsReLoad();
            form.archMaterial = form.deckMaterial = form.archCrossBeamMaterial = FormHelper.Concrete;
            form.archSection1 = form.archCrossBeamSection = FormHelper.Rect;
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvLassoSet"), 3, 4);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvColumnSet"), 4, 5);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvColumnCrossBeam"), 2, 3);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvLassoCoping"), 2, 3);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvColumnCoping"), 2, 3);
            FormHelper.Field<DataGridView>(form, "dgvDeckHoriSet").Rows[0].Cells[1].Tag = FormHelper.Rect;

            Confirm(form);

            List<BasicElement> built = main.CurrentElements;
            Assert.IsType<DetailDeck>(built[0]);
            Assert.IsType<DetailOneArch>(built[1]);
            Assert.Contains(built, e => e is DetailLasso);
            // The arch rib reaches the rise at mid-span: 10 m for the 45 m default span.
            DetailOneArch arch = (DetailOneArch)built[1];
            float top = Enumerable.Range(0, arch.UnitGroup.UnitCount).Max(i => arch.UnitGroup[i].jPt.y);
            Assert.InRange(top, 9.5f, 10.01f);
            // Every piece of every unit with a body is drawn; rigid arms have none.
            int pieces = built.Sum(e => Enumerable.Range(0, e.UnitGroup.UnitCount).Sum(i => e.UnitGroup[i].UnitVolume.FaceList.Count / 2));
            Assert.True(pieces >= UnitCount(built.Where(e => !(e is DetailGangBi))));
            Assert.Equal(pieces, ((OpenGLControl)main.currentControl).entities.Count);
        }
        /// <summary>
        /// Draws the preview 4000 by 1200 and gives the pixels drawn in the colour.
        /// </summary>
        private static List<System.Drawing.Point> Drawn(PictureBox box, System.Drawing.Color color)
        {
            box.Size = new System.Drawing.Size(4000, 1200);
            System.Drawing.Bitmap bmp = new System.Drawing.Bitmap(box.Width, box.Height);
            box.DrawToBitmap(bmp, box.ClientRectangle);
            List<System.Drawing.Point> drawn = new List<System.Drawing.Point>();
            for (int x = 0; x < bmp.Width; x++)
                for (int y = 0; y < bmp.Height; y++)
                    if (bmp.GetPixel(x, y).ToArgb() == color.ToArgb()) drawn.Add(new System.Drawing.Point(x, y));
            return drawn;
        }

        [Fact]
        public void HalfThroughArch_CatenaryChoice_PreviewFollowsCatenary()
        {
            FormHelper.Main();
            frmMidArchBrd form = new frmMidArchBrd();
            FormHelper.Field<ComboBox>(form, "cBoxAxisType").SelectedItem = "悬链线";
            PictureBox box = FormHelper.Field<PictureBox>(form, "pBoxArch");
            box.Dock = DockStyle.None;

            // The rib is the blue line: springing at its left end, crown at its top.
            List<System.Drawing.Point> rib = Drawn(box, System.Drawing.Color.Blue);
            int left = rib.Min(p => p.X), right = rib.Max(p => p.X), quarter = left + (right - left) / 4;
            double spring = rib.Where(p => p.X == left).Average(p => p.Y), crown = rib.Min(p => p.Y);
            double drawn = (spring - rib.Where(p => p.X == quarter).Average(p => p.Y)) / (spring - crown);
            // Geometry's catenary of the default 45 m span and 10 m rise stands 0.761 of the rise at
            // the quarter point; the parabola 0.75.
            float catenary = new Geometry.CatenaryCurve(new Geometry.Point3D(0, 0, 0), 45, 10).GetYPos(45 / 4f) / 10;
            Assert.InRange(drawn, catenary - 0.004f, catenary + 0.004f);
        }

        private static void FillDeck(Form form)
        {
            FormHelper.Field<DataGridView>(form, "dgvDeckHoriSet").Rows[0].Cells[1].Tag = FormHelper.Rect;
        }

        [Fact]
        public void ThroughArch_TiesHangersBetweenDeckAndRib()
        {
            BrModel main = FormHelper.Main();
            frmThroughTypeBrd form = new frmThroughTypeBrd();
            form.cBoxItemsReLoad();
            form.archMaterial = form.deckMaterial = form.crossBeamMaterial = FormHelper.Concrete;
            form.archSection1 = form.crossBeamSection = FormHelper.Rect;
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvLasso"), 3, 4);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvCopingSet"), 2, 3);
            FillDeck(form);

            Confirm(form);

            List<BasicElement> built = main.CurrentElements;
            DetailDeck deck = (DetailDeck)built[0];
            DetailOneArch arch = (DetailOneArch)built[1];
            // The rib springs from the deck ends.
            Assert.Equal(deck.UnitGroup[0].iID, arch.UnitGroup[0].iID);
            Assert.Equal(deck.UnitGroup[deck.UnitGroup.UnitCount - 1].jID, arch.UnitGroup[arch.UnitGroup.UnitCount - 1].jID);
            List<DetailLasso> hangers = built.OfType<DetailLasso>().ToList();
            Assert.NotEmpty(hangers);
            Assert.All(hangers, h => Assert.True(h.UnitGroup[h.UnitGroup.UnitCount - 1].jPt.y > h.UnitGroup[0].iPt.y));
        }

        /// <summary>
        /// Chooses an axis in each arch row and checks that each built rib follows the chosen curve.
        /// </summary>
        private static void ChooseAxes(DataGridView archs, params string[] axes)
        {
            for (int i = 0; i < axes.Length; i++) archs.Rows[i].Cells[1].Value = axes[i];
        }

        private static void AssertAxes(List<BasicElement> built, params string[] axes)
        {
            List<DetailOneArch> ribs = built.OfType<DetailOneArch>().ToList();
            for (int i = 0; i < axes.Length; i++)
            {
                Geometry.Point3D o = new Geometry.Point3D(0, 0, 0);
                float span = ribs[i].Length, rise = ribs[i].fShiGao;
                Geometry.Curve curve = axes[i] == "悬链线" ? new Geometry.CatenaryCurve(o, span, rise)
                    : axes[i] == "圆弧线" ? (Geometry.Curve)new Geometry.ArcCurve(o, span, rise) : new Geometry.ParabolaCurve(o, span, rise);
                Geometry.Point3D start = ribs[i].UnitGroup[0].iPt, pt = ribs[i].UnitGroup[1].jPt;
                Assert.Equal(curve.GetYPos(pt.z - start.z), pt.y - start.y, 2);
            }
        }

        /// <summary>
        /// The pier row is designed in the pier dialog, which writes it back on confirm.
        /// </summary>
        private static void DesignPier(DataGridView piers)
        {
            frmPierDesign pier = new frmPierDesign(piers.Rows[0]);
            foreach (string name in new[] { "cboxPierMaterial", "cboxPierSection1", "cboxPierSection2", "cboxPierSection3" })
            {
                FormHelper.Field<ComboBox>(pier, name).SelectedIndex = 0;
            }
            FormHelper.Field<TextBox>(pier, "txth1").Text = "4";
            FormHelper.Field<TextBox>(pier, "txth2").Text = "18";
            pier.Show();
            FormHelper.Field<Button>(pier, "btnConfirm").PerformClick();
            Assert.Equal(18f, piers.Rows[0].Cells[2].Value);
        }

        [Fact]
        public void PierDesign_RefusesMixedSectionTypes()
        {
            FormHelper.Main();
            List<Section> library = BrModel.brm.frmMS.SelectedSections;
            if (!library.Any(s => s is OthSectionRing))
            {
                Section ring = new OthSectionRing();
                ring.Name = "圆环";
                BrModel.brm.frmMS.AddSection(ring);
            }
            DataGridView piers = FormHelper.Field<DataGridView>(new frmManyDownArchs(), "dgvPierSet");
            object h2 = piers.Rows[0].Cells[2].Value;
            frmPierDesign pier = new frmPierDesign(piers.Rows[0]);
            foreach (string name in new[] { "cboxPierMaterial", "cboxPierSection1", "cboxPierSection2" })
            {
                FormHelper.Field<ComboBox>(pier, name).SelectedIndex = 0;
            }
            // The third section is a ring, the first two rectangles.
            FormHelper.Field<ComboBox>(pier, "cboxPierSection3").SelectedIndex = library.FindIndex(s => s is OthSectionRing);
            FormHelper.Field<TextBox>(pier, "txth2").Text = "18";
            pier.Show();
            FormHelper.Field<Button>(pier, "btnConfirm").PerformClick();
            Assert.Equal("必须是同类型的截面!", FormHelper.Field<Control>(pier, "lblErrorShow").Text);
            Assert.Equal(h2, piers.Rows[0].Cells[2].Value);
            pier.Close();
        }

        [Fact]
        public void ManyThroughArches_BuildsEachSpanAndThePiers()
        {
            BrModel main = FormHelper.Main();
            frmManyDownArchs form = new frmManyDownArchs();
            form.cBoxItemsReLoad();
            form.deckMaterial = form.archCrossBeamMaterial = FormHelper.Concrete;
            form.archCrossBeamSection = FormHelper.Rect;
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvArchSet"), 3, 4);
            ChooseAxes(FormHelper.Field<DataGridView>(form, "dgvArchSet"), "二次抛物线", "悬链线");
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvLassoSet"), 3, 4);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvCopingSet"), 2, 3);
            FillDeck(form);
            DataGridView piers = FormHelper.Field<DataGridView>(form, "dgvPierSet");
            DesignPier(piers);
            Assert.Same(FormHelper.Rect, ((List<Section>)piers.Rows[0].Cells[4].Tag)[2]);

            Confirm(form);

            List<BasicElement> built = main.CurrentElements;
            Assert.Equal(2, built.OfType<DetailOneArch>().Count());
            Assert.Single(built.OfType<DetailOnePier>());
            AssertAxes(built, "二次抛物线", "悬链线");
            Assert.NotEmpty(((OpenGLControl)main.currentControl).entities);
        }

        [Fact]
        public void ManyHalfThroughArches_BuildsEachSpanAndThePiers()
        {
            BrModel main = FormHelper.Main();
            frmManyMidArchs form = new frmManyMidArchs();
            form.cBoxItemsReLoad();
            form.deckMaterial = form.archCrossBeamMaterial = FormHelper.Concrete;
            form.archCrossBeamSection = FormHelper.Rect;
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvArchSet"), 3, 4);
            ChooseAxes(FormHelper.Field<DataGridView>(form, "dgvArchSet"), "圆弧线", "二次抛物线");
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvLassoSet"), 3, 4);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvColumnSet"), 4, 5);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvColumnCrossBeam"), 2, 3);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvLassoCoping"), 2, 3);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvColumnCoping"), 2, 3);
            FormHelper.FillGrid(FormHelper.Field<DataGridView>(form, "dgvPierSet"), 3, 4);
            FillDeck(form);
            // The arches start at 5, so the first column (at 3) stands outside them and hangs its
            // row's 拱外立柱高 from the deck.
            FormHelper.Field<TextBox>(form, "txtArchStartPos").Text = "5";
            FormHelper.Field<DataGridView>(form, "dgvColumnSet").Rows[0].Cells[3].Value = "6";

            Confirm(form);

            List<BasicElement> built = main.CurrentElements;
            Assert.Equal(2, built.OfType<DetailOneArch>().Count());
            Assert.Single(built.OfType<DetailOnePier>());
            Assert.Contains(built, e => e is DetailLasso);
            Assert.Contains(built, e => e is DetailOneColumn);
            AssertAxes(built, "圆弧线", "二次抛物线");
            UnitGroup outside = built.OfType<DetailOneColumn>().First().UnitGroup;
            Assert.Equal(6f, outside[0].iPt.y - outside[outside.UnitCount - 1].jPt.y, 3);
            // The view stands the bridge upright: its gray members spread wider than high.
            System.Drawing.Bitmap shot = ((OpenGLControl)main.currentControl).GetPictrue();
            List<System.Drawing.Point> gray = new List<System.Drawing.Point>();
            for (int x = 0; x < shot.Width; x++)
                for (int y = 0; y < shot.Height; y++)
                {
                    System.Drawing.Color c = shot.GetPixel(x, y);
                    if (c.R < 200 && System.Math.Abs(c.R - c.G) < 8 && System.Math.Abs(c.G - c.B) < 8) gray.Add(new System.Drawing.Point(x, y));
                }
            Assert.True(gray.Max(p => p.X) - gray.Min(p => p.X) > 2 * (gray.Max(p => p.Y) - gray.Min(p => p.Y)));
        }

        [Fact]
        public void ManyDeckArches_StandTheDeckOnColumns()
        {
            BrModel main = FormHelper.Main();
            frmManyUpArchs form = new frmManyUpArchs();
            form.cBoxItemsReLoad();
            foreach (string name in new[] { "cboxDeckMaterial", "cboxDeckSection", "cboxCrossBeamMaterial", "cboxCrossBeamSection" })
            {
                FormHelper.Field<ComboBox>(form, name).SelectedIndex = 0;
            }
            foreach (string name in new[] { "dgvArchSet", "dgvColumnSet", "dgvColumnCrossBeam", "dgvCopingSet" })
            {
                DataGridView dgv = FormHelper.Field<DataGridView>(form, name);
                DataGridViewRow summary = dgv.Rows[dgv.Rows.Count - 1];
                summary.Cells[dgv.Columns.Count - 2].Value = FormHelper.Concrete.GetID_Name();
                summary.Cells[dgv.Columns.Count - 1].Value = FormHelper.Rect.GetID_Name();
            }
            ChooseAxes(FormHelper.Field<DataGridView>(form, "dgvArchSet"), "圆弧线", "悬链线");
            DesignPier(FormHelper.Field<DataGridView>(form, "dgvPierSet"));
            // Layout edits keep the entries of the rows that stay: the rise, a span appended, and the
            // spans retyped through texts that do not parse.
            FormHelper.Field<TextBox>(form, "txtShiGao").Text = "9";
            foreach (string spans in new[] { "2@40,", "2@40,40", "2@40,", "2@", "2@40" })
            {
                FormHelper.Field<TextBox>(form, "txtSpanArrange").Text = spans;
            }

            // The preview draws the chosen axes: at its quarter point the 40 m arc of rise 9 stands 0.784 of
            // the rise (a parabola 0.75). The arch is the lowest line in span 1, the deck's left half.
            List<System.Drawing.Point> lines = Drawn(FormHelper.Field<PictureBox>(form, "pboxBridge"), System.Drawing.Color.DarkGreen);
            int left = lines.Min(p => p.X), right = lines.Max(p => p.X);
            System.Func<int, double> bottom = x => lines.Where(p => p.X == x).Max(p => p.Y);
            double drawn = (bottom(left) - bottom(left + (right - left) / 8)) / (bottom(left) - bottom(left + (right - left) / 4));
            float arc = new Geometry.ArcCurve(new Geometry.Point3D(0, 0, 0), 40, 9).GetYPos(10) / 9;
            Assert.InRange(drawn, arc - 0.004f, arc + 0.004f);
            // An offset of 6 on span 2 leaves a gap for the thrust pier and moves span 2, with the feet of
            // its columns, 6 m on. The preview's metre is the deck's height (11) above the springings; the
            // tenth column stands on span 1's far springing, the eleventh in the gap, hung 6 m from the deck.
            FormHelper.Field<TextBox>(form, "txtColumnSet").Text = "4,8@4,4,4,7@4";
            FormHelper.Field<DataGridView>(form, "dgvColumnSet").Rows[10].Cells[3].Value = "6";
            FormHelper.Field<DataGridView>(form, "dgvArchSet").Rows[1].Cells[2].Value = "6";
            lines = Drawn(FormHelper.Field<PictureBox>(form, "pboxBridge"), System.Drawing.Color.DarkGreen);
            int ground = lines.Max(p => p.Y), deck = lines.Min(p => p.Y);
            float metre = (ground - deck) / 11f;
            List<int> columns = lines.GroupBy(p => p.X).Where(g => g.Count() > metre).Select(g => g.Key).OrderBy(x => x).ToList();
            List<int> springs = lines.Where(p => p.Y == ground && p.X > columns[8] && p.X < columns[11]).Select(p => p.X).ToList();
            double gap = (springs.Max() - springs.Min()) / metre;
            // A column's drawn length is its unbroken run down from the deck (at a springing the arch meets its foot).
            HashSet<System.Drawing.Point> drawnPoints = new HashSet<System.Drawing.Point>(lines);
            System.Func<int, double> hang = x => Enumerable.Range(1, ground - deck).TakeWhile(y => drawnPoints.Contains(new System.Drawing.Point(x, deck + y))).Count() / metre;
            double[] columnLengths = { hang(columns[9]), hang(columns[10]) };

            Confirm(form);

            List<BasicElement> built = main.CurrentElements;
            Assert.Equal(2, built.OfType<DetailOneArch>().Count());
            Assert.Equal(18, built.OfType<DetailOneColumn>().Count());
            Assert.Single(built.OfType<DetailOnePier>());
            AssertAxes(built, "圆弧线", "悬链线");
            // The deck lies above the crowns: rise 9 plus 2.
            Assert.All(built.OfType<DetailDeck>(), d => Assert.Equal(11f, d.UnitGroup[0].iPt.y));
            List<DetailOneArch> ribs = built.OfType<DetailOneArch>().ToList();
            float pierGap = ribs[1].StartPt.z - ribs[0].StartPt.z - ribs[0].Length;
            Assert.InRange(gap, pierGap - 0.05f, pierGap + 0.05f);
            for (int k = 9; k <= 10; k++)
            {
                UnitGroup column = built.OfType<DetailOneColumn>().ElementAt(k).UnitGroup;
                float foot = Enumerable.Range(0, column.UnitCount).Min(i => System.Math.Min(column[i].iPt.y, column[i].jPt.y));
                Assert.InRange(columnLengths[k - 9], 11 - foot - 0.05f, 11 - foot + 0.05f);
            }
        }
        [Fact]
        public void HalfThroughArch_BadEntries_AreListedAndNothingIsBuilt()
        {
            FormHelper.Main();
            frmMidArchBrd form = new frmMidArchBrd();
            form.cBoxItemsReLoad();
            FormHelper.Field<TextBox>(form, "txtShiGao").Text = "0";
            FormHelper.Field<TextBox>(form, "txtArchMaxUL").Text = "x";
            FormHelper.Field<TextBox>(form, "txtArchSpan").Text = "0";

            System.Exception e = Assert.ThrowsAny<System.Exception>(() => FormHelper.Build(form));
            Assert.Contains("拱圈矢高必须为正数!", e.Message);
            Assert.Contains("拱圈最大单元长度必须为正数!", e.Message);
            Assert.Contains("拱圈跨径必须为正数!", e.Message);
            // No material was chosen for the hangers.
            Assert.Contains("吊杆设置表格:", e.Message);
            Assert.Contains("材料未输入!", e.Message);
            Assert.Empty(form.basicElements);
        }

        /// <summary>
        /// The previews follow the entries and draw edge cases: a cross beam right at the springing
        /// of a bridge that starts off station 0, and a cap-beam width that is not a number.
        /// </summary>
        [Fact]
        public void Previews_FollowEntriesAndDrawEdgeCases()
        {
            FormHelper.Main();
            System.Action<Form, string> draw = (form, box) =>
            {
                PictureBox pbox = FormHelper.Field<PictureBox>(form, box);
                pbox.DrawToBitmap(new System.Drawing.Bitmap(pbox.Width, pbox.Height), pbox.ClientRectangle);
            };
            frmManyDownArchs down = new frmManyDownArchs();
            FormHelper.Field<TextBox>(down, "txtBrdStartPos").Text = "5";
            FormHelper.Field<TextBox>(down, "txtArchCrossBeamSet").Text = "0,10";
            draw(down, "pboxArchs");
            frmManyMidArchs mid = new frmManyMidArchs();
            FormHelper.Field<TextBox>(mid, "txtArchStartPos").Text = "5";
            FormHelper.Field<TextBox>(mid, "txtArchCrossBeamSet").Text = "0,10";
            draw(mid, "pictureBox3");

            // A cross-beam layout the cell refuses keeps its text; editing another row still draws.
            frmMidArchBrd half = new frmMidArchBrd();
            FormHelper.Field<TextBox>(half, "txtColumnSet").Text = "5,5,5";
            foreach (Form form in new Form[] { half, mid })
            {
                form.Show();
                DataGridView beams = FormHelper.Field<DataGridView>(form, "dgvColumnCrossBeam");
                beams.CurrentCell = beams.Rows[0].Cells[1];
                beams.CurrentCell.Value = "2@";
                Assert.NotEqual("", beams.CurrentCell.ErrorText);
                beams.CurrentCell = beams.Rows[1].Cells[1];
                beams.CurrentCell.Value = "3";
                draw(form, "pictureBox3");
                draw(form, "pictureBox4");
                form.Close();
            }

            frmThroughTypeBrd through = new frmThroughTypeBrd();
            FormHelper.Field<DataGridView>(through, "dgvCopingSet").Rows[0].Cells[1].Value = "x";
            draw(through, "pictureBox1");
            FormHelper.Field<TextBox>(through, "txtBrdLength").Text = "60";
            FormHelper.Field<TextBox>(through, "txtBrdStartPos").Text = "5";
            FormHelper.Field<TextBox>(through, "txtHeight").Text = "12";
            Assert.Equal(new[] { 60f, 5f, 12f }, new[] { "brdLength", "brdStartPos", "spanHeight" }.Select(f => FormHelper.Field<float>(through, f)));
        }

        /// <summary>
        /// A control that draws over ShapeEx after its paint draws on the same paint Graphics.
        /// </summary>
        [Fact]
        public void ShapeEx_LeavesThePaintGraphicsToTheControlDrawingAfterIt()
        {
            using (System.Drawing.Bitmap bmp = new System.Drawing.Bitmap(40, 30))
            using (MarkedShape shape = new MarkedShape { Size = new System.Drawing.Size(40, 30), ReSizeble = true })
            {
                shape.DrawToBitmap(bmp, new System.Drawing.Rectangle(0, 0, 40, 30));
                Assert.Equal(System.Drawing.Color.Red.ToArgb(), bmp.GetPixel(20, 15).ToArgb());
            }
        }

        private class MarkedShape : WindowsExtendedControls.ShapeEx
        {
            protected override void OnPaint(PaintEventArgs pe)
            {
                base.OnPaint(pe);
                pe.Graphics.FillRectangle(System.Drawing.Brushes.Red, 18, 13, 4, 4);
            }
        }
    }
}
