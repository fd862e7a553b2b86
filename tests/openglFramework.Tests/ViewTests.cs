using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Geometry;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace openglFramework.Tests
{
    /// <summary>The professional control with its mouse handlers reachable.</summary>
    public class TestControl : OpenGLControlProfessional
    {
        public void Down(int x, int y) { OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0)); }
        public void Move(int x, int y) { OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, x, y, 0)); }
        public void Up(int x, int y) { OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0)); }
        public float Angle { get { return rotAngle; } }
        public int ZoomSteps { get { return zoomRectlist.Count; } }
    }

    /// <summary>
    /// A unit brick (nodes 1-8, series 1), a beam from node 9 to 10 with reference node 11
    /// (series 2) and a truss from 10 to 12 (series 3), shown in a real window.
    /// </summary>
    public sealed class Scene : IDisposable
    {
        public readonly Form Form = new Form { Width = 420, Height = 340 };
        public readonly TestControl View = new TestControl { Dock = DockStyle.Fill };
        public readonly Bridge3DShow Model = new Bridge3DShow();

        public Scene()
        {
            View.BackgroundMode = OpenGLControl.backgroundType.SingleColor;
            View.BackColor = Color.White;
            View.ShadingMode = OpenGLControl.shadingType.Flat;
            View.ShowUCSIcon = false;
            Form.Controls.Add(View);
            Model.LISANFA = 1;
            float[,] p = { { 0, 0, 0 }, { 1, 0, 0 }, { 1, 1, 0 }, { 0, 1, 0 }, { 0, 0, 1 }, { 1, 0, 1 }, { 1, 1, 1 }, { 0, 1, 1 },
                           { 2, 0, 0 }, { 2, 0, 1 }, { 3, 0, 0 }, { 2, 1, 1 } };
            for (int i = 0; i < p.GetLength(0); i++) Model.AddNodeValue(i + 1, new Point3D(p[i, 0], p[i, 1], p[i, 2]));
            Model.AddSolidSerie(1, "solid");
            Model.AddSolidSerie(2, "beam");
            Model.AddSolidSerie(3, "truss");
            Assert.True(Model.AddSolid(1, 1, 1, 2, 3, 4, 5, 6, 7, 8, Color.Red));
            Assert.True(Model.AddBeam(2, 1, 9, 10, 11, 0.0005));
            Assert.True(Model.AddTruss(3, 1, 10, 12, 0.005f, Color.Blue));
            Assert.True(Model.AddConstraintValue(new Vector(0, 0, -1), new Point3D(0, 0, 0)));
            Form.Show();
            Application.DoEvents();
        }

        /// <summary>Renders off the screen and counts the pixels that pass the test.</summary>
        public int Count(Func<Color, bool> test)
        {
            View.MakeRenderingContextCurrent();
            using (Bitmap b = View.GetPictrue())
            {
                int n = 0;
                for (int x = 0; x < b.Width; x++)
                    for (int y = 0; y < b.Height; y++)
                        if (test(b.GetPixel(x, y))) n++;
                return n;
            }
        }

        public static bool Red(Color c) { return c.R > 150 && c.G < 90 && c.B < 90; }
        public static bool Blue(Color c) { return c.B > 150 && c.R < 90 && c.G < 160; }

        public void Fit()
        {
            View.UpdateModelSize(true);
            View.MakeRenderingContextCurrent();
            View.FrontView();
        }

        public void Dispose()
        {
            Form.Close();
            Form.Dispose();
            Application.DoEvents();
        }
    }

    public class ViewTests
    {
        [Fact]
        public void ModelIsDrawnInARealWindowAndKeepsItsNodes()
        {
            using (Scene s = new Scene())
            {
                s.Model.AddSolidSerie(4, "shell");
                Assert.True(s.Model.Addshell(4, 2, 9, 10, 12, 0.1f));
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black, true, true);
                Assert.Equal(4, s.View.entities.Count);
                Assert.IsType<Quads>(s.View.entities[0]);
                Assert.Equal(2, ((Quads)s.View.entities[1]).Cell.CellID);
                Assert.Single(s.View.constraintLabels);
                s.Fit();
                Assert.True(s.Count(Scene.Red) > 2000);
                // A later call on the same object still has the nodes.
                Assert.Equal(12, s.Model.NodeList.Count);
            }
        }

        [Fact]
        public void LoadsAreShownAsArrowsWithTheirValue()
        {
            using (Scene s = new Scene())
            {
                s.Model.AddLoadValue(4, new Vector(0, 0, -1), new Point3D(1, 1, 1), 12.5, Color.Blue, true);
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                int before = s.View.entities.Count;
                s.Model.ShowLoad(true, s.View, 0);
                Assert.Equal(before + 3, s.View.entities.Count);
                Assert.Equal("12.5", s.View.loadLabels[0].text);
                s.Model.ShowLoad(false, s.View, 0);
                Assert.Empty(s.View.loadLabels);
                Assert.False(s.View.entities[before].Visible);
            }
        }

        [Fact]
        public void StressColoursTheModelFromBlueToRedWithItsRange()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithResult(s.View, new[] { 1, 1, 0 });
                // Sx grows with x: 0 on the left face of the brick, 100000 on the right.
                for (int id = 1; id <= 8; id++)
                    s.Model.NodeList[id].TmpStress[1] = new List<StressVector> { new StressVector(s.Model.NodeList[id].PosOrigin.x * 100000, 0, 0, 0, 0, 0, 0, 0) };
                s.Model.UpdateQLJCModelWithStress(s.View, 1, 0, StressType.X_STRESS, BeamForceType.None, TrussForceType.None,
                    new[] { 0, 0 }, new ProgressBar(), true);
                Assert.Equal(100, s.View.StressMax, 3);
                Assert.Equal(0, s.View.StressMin, 3);
                s.View.ShadingMode = OpenGLControl.shadingType.Wireframe;
                s.Fit();
                s.View.ShadingMode = OpenGLControl.shadingType.Smooth;
                s.View.AmbientLight = new float[] { 1, 1, 1, 1 };
                s.View.MainLightDiffuse = new float[] { 0, 0, 0, 1 };
                s.View.SideLightDiffuse = new float[] { 0, 0, 0, 1 };
                Assert.True(s.Count(Scene.Red) > 300);
                Assert.True(s.Count(Scene.Blue) > 300);
            }
        }

        [Fact]
        public void BeamResultsMarkTheNodesOfTheLeastAndGreatestForce()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithResult(s.View, new[] { 1, 1, 0 });
                // Beam 1 runs from node 9 to node 10.
                s.Model.NodeList[9].Forces[1] = new BeamVector(5, -1, 0, 7, 2, 0);
                s.Model.NodeList[10].Forces[1] = new BeamVector(-3, 4, 0, 1, 8, 0);
                foreach (BeamForceType type in new[] { BeamForceType.R_FORCE, BeamForceType.S_MOMENT })
                {
                    s.Model.UpdateQLJCModelWithStress(s.View, 1, 0, StressType.X_STRESS, type, TrussForceType.None, new[] { 0, 0 }, new ProgressBar(), true);
                    Func<string, string> nodeOf = mark => s.View.labels[s.View.labels.First(l => l.Value.text == mark).Key - 1].text;
                    Assert.Equal(type == BeamForceType.R_FORCE ? "10" : "9", nodeOf("MN"));
                    Assert.Equal(type == BeamForceType.R_FORCE ? "9" : "10", nodeOf("MX"));
                }
            }
        }

        [Fact]
        public void DisplacementMovesAndColoursTheNodes()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithResult(s.View, new[] { 1, 1, 0 });
                foreach (Node n in s.Model.NodeList.Values)
                    n.Dises[1] = new Vector(0, 0, -0.01f * n.PosOrigin.x);
                s.Model.Isaddzz = true;
                s.Model.UpdateQLJCModelWithDisplace(s.View, 1, 10, new ProgressBar(), true);
                Assert.Equal(30, s.View.StressMax, 3);
                Assert.Equal(-0.3f, s.Model.NodeList[11].Pos.z, 4);
                Assert.Equal(Color.FromArgb(180, 255, 0, 0), s.Model.NodeList[11].NodeColor);
            }
        }

        [Fact]
        public void PickSelectsTheSeriesOfTheElementUnderTheCursor()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Fit();
                s.View.SelectByPickButtonDown = true;
                int x = s.View.Width / 2 - 40, y = s.View.Height / 2;
                s.View.Down(x, y);
                s.View.Up(x, y);
                Assert.True(s.View.entities[0].Selected);
                Assert.Equal(new List<int> { 1 }, s.View.SelectedEntityIDs);
                // A click on the background deselects.
                s.View.Down(s.View.Width * 3 / 4, 8);
                s.View.Up(s.View.Width * 3 / 4, 8);
                Assert.False(s.View.entities[0].Selected);
            }
        }

        /// <summary>Holds Ctrl down in Mono's X11 keyboard state (Control.ModifierKeys reads it).</summary>
        static void Ctrl(bool down)
        {
            Type x11 = typeof(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11");
            object kb = x11.GetField("Keyboard", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            byte[] keys = (byte[])kb.GetType().GetField("key_state_table", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(kb);
            keys[0x11] = (byte)(down ? 0x80 : 0);
        }

        [Fact]
        public void CtrlPickTogglesTheBeamUnderTheCursor()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Fit();
                s.View.ENView();
                // Find a pixel of the beam in the pick colours.
                int key = s.Model.BeamList[1].BeamInEntitiesID, w = s.View.Width, h = s.View.Height, at = -1;
                s.View.DrawScene(true, true);
                byte[] px = new byte[w * h * 3];
                global::OpenGL.gl.PixelStorei(global::OpenGL.GL.PACK_ALIGNMENT, 1);
                global::OpenGL.gl.ReadPixels(0, 0, w, h, global::OpenGL.GL.RGB, global::OpenGL.GL.UNSIGNED_BYTE, px);
                for (int i = 0; i < w * h && at < 0; i++)
                    if (px[3 * i] + (px[3 * i + 1] << 8) + (px[3 * i + 2] << 16) == key) at = i;
                Assert.True(at >= 0);
                int x = at % w, y = h - 1 - at / w;
                s.View.SelectByPickButtonDown = true;
                Ctrl(true);
                try
                {
                    s.View.Down(x, y); s.View.Up(x, y);
                    Assert.True(s.View.entities[key].Selected);
                    s.View.Down(x, y); s.View.Up(x, y);
                    Assert.False(s.View.entities[key].Selected);
                }
                finally { Ctrl(false); }
            }
        }

        [Fact]
        public void BoxSelectsEverythingInsideIt()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Fit();
                s.View.ENView();
                s.View.SelectByBoxButtonDown = true;
                s.View.Down(1, 1);
                s.View.Move(s.View.Width - 2, s.View.Height - 2);
                s.View.Up(s.View.Width - 2, s.View.Height - 2);
                foreach (Entity e in s.View.entities.Values) Assert.True(e.Selected);
            }
        }

        [Fact]
        public void ViewsZoomHistoryAndRotation()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Fit();
                int full = s.Count(Scene.Red);
                s.View.ZoomWindow(100, 100, 200, 180);
                Assert.True(s.Count(Scene.Red) > full);
                s.View.Isreplay = true;
                s.View.ZoomFit();
                Assert.Equal(full, s.Count(Scene.Red));
                s.View.TopView();
                Assert.Equal(Math.PI / 2, s.View.Angle, 4);
                s.View.RotateButtonDown = true;
                s.View.Down(100, 100);
                s.View.Move(140, 100);
                s.View.Up(140, 100);
                Assert.NotEqual(Math.PI / 2, s.View.Angle, 3);
            }
        }

        /// <summary>The red pixels the screen shows in the view.</summary>
        static int RedOnScreen(Scene s)
        {
            Application.DoEvents();
            using (Bitmap b = new Bitmap(s.View.Width, s.View.Height))
            {
                using (Graphics g = Graphics.FromImage(b)) g.CopyFromScreen(s.View.PointToScreen(System.Drawing.Point.Empty), System.Drawing.Point.Empty, b.Size);
                int n = 0;
                for (int x = 0; x < b.Width; x++)
                    for (int y = 0; y < b.Height; y++)
                        if (Scene.Red(b.GetPixel(x, y))) n++;
                return n;
            }
        }

        [Fact]
        public void PaintRaisesThePaintEventAndTheShownWindowShowsTheModel()
        {
            using (Scene s = new Scene())
            {
                s.Form.Hide();
                int painted = 0;
                s.View.Paint += (o, e) => painted++;
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Fit();
                s.Form.Show();
                Assert.True(RedOnScreen(s) > 2000);
                Assert.True(painted > 0);
            }
        }

        /// <summary>The mean x of the pixels of a colour (at least <paramref name="least"/> of them), as a
        /// share of the view's width; or, down, their mean y from the top, as a share of its height.</summary>
        static double Centre(Scene s, Func<Color, bool> colour, bool down = false, int least = 500)
        {
            s.View.MakeRenderingContextCurrent();
            using (Bitmap b = s.View.GetPictrue())
            {
                double sum = 0; int n = 0;
                for (int x = 0; x < b.Width; x++)
                    for (int y = 0; y < b.Height; y++)
                        if (colour(b.GetPixel(x, y))) { sum += down ? y : x; n++; }
                Assert.True(n > least, n.ToString());
                return sum / n / (down ? b.Height : b.Width);
            }
        }

        [Fact]
        public void BackViewSeesTheModelFromBehind()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Fit();
                // The brick (x 0 to 1) stands left of the beam and truss (x 2) from the front,
                // right of them from behind, where the blue truss (z 1) still tops the beam, so
                // their pixels lie mostly in the upper half (an upside-down turn also moves the
                // brick to the right).
                Assert.True(Centre(s, Scene.Red) < 0.45);
                s.View.BackView();
                Assert.True(Centre(s, Scene.Red) > 0.55);
                double blue = Centre(s, Scene.Blue, true, 100);
                Assert.True(blue < 0.5, blue.ToString());
            }
        }

        [Fact]
        public void LabelsAndMeasuringPointsAreDrawn()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Model.Show_ReferNode_Node_Cell_Index(true, true, true, s.View, true);
                Assert.All(s.View.labels.Values, l => Assert.True(l.Visible));
                s.Model.ShowCD3D(s.View, new Point3D(3, 0, 0), 0.3f, 12, 8, Color.Blue, true);
                Assert.IsType<Sphere>(s.View.entities[3]);
                s.Fit();
                Assert.True(s.Count(Scene.Blue) > 200);
                // Node ids are drawn in the label colour.
                foreach (Label l in s.View.labels.Values) l.LabelColor = Color.Lime;
                Assert.True(s.Count(c => c.G > 200 && c.R < 80 && c.B < 80) > 20);
            }
        }

        [Fact]
        public void PictureIsRenderedOffScreenToAJpeg()
        {
            using (Scene s = new Scene())
            {
                s.Model.ShowModelWithoutResult(s.View, new ProgressBar(), Color.Black);
                s.Fit();
                string path = Path.Combine(Path.GetTempPath(), "ogl_view_test.jpg");
                s.View.GetPictrue(path);
                using (Bitmap b = new Bitmap(path))
                {
                    Assert.Equal(s.View.Width, b.Width);
                    Color c = b.GetPixel(b.Width / 2 - 40, b.Height / 2);
                    Assert.True(Scene.Red(c), c.ToString());
                }
                File.Delete(path);
            }
        }
    }
}
