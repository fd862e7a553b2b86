using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Geometry;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// The rendering context of one control: a device context for its window and a GL context
    /// made current on it.
    /// </summary>
    public class RenderingContext
    {
        int hdc, hglrc;

        public bool Create(Control control)
        {
            hdc = Windows.GetDC(control.Handle);
            PixelFormatDescriptor pfd = new PixelFormatDescriptor();
            pfd.dwFlags = PFD.PFD_DRAW_TO_WINDOW | PFD.PFD_SUPPORT_OPENGL | PFD.PFD_DOUBLEBUFFER;
            pfd.ColorBits = 24;
            pfd.DepthBits = 24;
            pfd.StencilBits = 8;
            int format = Windows.ChoosePixelFormat(hdc, pfd);
            if (format == 0 || !Windows.SetPixelFormat(hdc, format, pfd)) return false;
            hglrc = wgl.CreateContext(hdc);
            return hglrc != 0 && MakeCurrent();
        }

        public bool IsValid { get { return hglrc != 0; } }

        public bool MakeCurrent()
        {
            return hglrc != 0 && wgl.MakeCurrent(hdc, hglrc);
        }

        public void SwapBuffers()
        {
            Windows.SwapBuffers(hdc);
        }

        public void Delete()
        {
            if (hglrc != 0) wgl.DeleteContext(hglrc);
            hglrc = 0;
        }
    }

    /// <summary>
    /// The base of the 3D display controls: the GL context and the scene (background, model
    /// entities with shading and edges, labels, legend, icons), the camera (rotation about
    /// rotAxis by rotAngle, a zoom rectangle in view units, parallel or perspective projection)
    /// and the mouse modes (rotate, pan, zoom, zoom window; picking and box selection are in
    /// OpenGLControlStandard).
    /// </summary>
    public abstract class OpenGLControl : UserControl
    {
        public enum shadingType { Wireframe, Flat, Smooth, HiddenLine }
        public enum shadowType { None, Opaque, Transparent }
        public enum backgroundType { SingleColor, VerticalGradient, MidnightBlue, Bitmap }
        public enum projectionType { Parallel, Perspective }
        public enum actionType { None, Rotate, Pan, Zoom, ZoomWindow, SelectByPick, SelectByBox }

        #region model and scene lists
        /// <summary>Drawable entities by key; the key is also the colour ID used for picking.</summary>
        public Dictionary<int, Entity> entities = new Dictionary<int, Entity>();
        public Dictionary<int, Label> labels = new Dictionary<int, Label>();
        public List<ConstraintEntity> constraintLabels = new List<ConstraintEntity>();
        public List<Label> loadLabels = new List<Label>();
        public Dictionary<int, Series> SeriesList = new Dictionary<int, Series>();
        /// <summary>Element and node IDs of the selected entities (filled by the selection).</summary>
        public List<int> SelectedEntityIDs = new List<int>();
        public List<int> SelectedEntityNodeIDs = new List<int>();
        public int SelectEtNum;
        #endregion

        #region camera
        protected Vector rotAxis = new Vector(1, 0, 0);
        /// <summary>Rotation of the model about rotAxis, in radians.</summary>
        public float rotAngle;
        protected Quaternion camQuat = new Quaternion(0, 0, 0, 1);
        protected projectionType projectionMode = projectionType.Perspective;
        protected float fieldOfView = 50;
        /// <summary>Distance of the model centre in front of the eye, in view units.</summary>
        protected float zModel = -160;
        /// <summary>Scale that brings the model's largest extent to 100 view units.</summary>
        protected float scaleTo100 = 1;
        protected Point3D modelCentre = new Point3D();
        protected float zLabels = 10, zBackground = -900;
        /// <summary>The visible region at the model centre's depth, in view units.</summary>
        protected RectangleF zoomRect = new RectangleF(-75, -75, 150, 150);
        protected RectangleF prevZoomRect = new RectangleF(-75, -75, 150, 150);
        protected RectangleF viewportRect = new RectangleF(0, 0, 1, 1);
        protected List<RectangleF> zoomRectlist = new List<RectangleF>();
        protected int num;
        /// <summary>In replay mode ZoomFit steps back through the zoom-window history.</summary>
        public bool Isreplay;
        protected float globalLeft, globalBottom, globalRight, globalTop;
        #endregion

        #region mouse
        protected Vector curPoint = new Vector(), lastPoint = new Vector();
        protected actionType action = actionType.None;
        protected bool rotateButtonDown, panButtonDown, zoomButtonDown, zoomWindowButtonDown, selectByPickButtonDown, selectByBoxButtonDown;
        #endregion

        #region display settings
        protected shadingType shadingMode = shadingType.Smooth;
        protected shadowType shadowMode = shadowType.None;
        protected backgroundType backgroundMode = backgroundType.VerticalGradient;
        public Color backgroundTopColor = Color.FromArgb(163, 163, 209);
        public Color backgroundBottomColor = Color.White;
        protected bool showUCSIcon = true, showOrigin, showLegend, showLabels = true, showBoundingBox, showProgress, showBoletext;
        protected bool isShowConstraints, isShowLoadValue;
        protected float[] ambientLight = { 0.1f, 0.1f, 0.1f, 1 };
        protected float[] mainLightDiffuse = { 0.75f, 0.75f, 0.75f, 1 };
        protected float[] sideLightDiffuse = { 0.2f, 0.2f, 0.2f, 1 };
        protected float edgeWeight = 1, wireframeWeight = 1.5f, pointSize = 4;
        protected bool backFaceCulling;
        protected double _stressMax = 250, _stressMin = 0;
        protected string typeNote = "";
        #endregion

        #region GL state
        protected RenderingContext renderingContext = new RenderingContext();
        /// <summary>Counts the scenes drawn, so that OnPaint knows whether a Paint handler drew.</summary>
        int scenesDrawn;
        protected uint[] texNames = new uint[2];
        protected int stencilBits;
        const uint FontBase = 1000, BoldFontBase = 1256;
        static readonly Font labelFont = new Font(FontFamily.GenericMonospace, 11, GraphicsUnit.Pixel);
        static readonly Font boldFont = new Font(FontFamily.GenericSansSerif, 13, FontStyle.Bold, GraphicsUnit.Pixel);
        readonly Dictionary<string, TextMask> textMasks = new Dictionary<string, TextMask>();
        class TextMask { public int W, H; public byte[] Bits; }
        #endregion

        protected OpenGLControl()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.Opaque, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, false);
            DoubleBuffered = false;
        }

        #region properties
        public Vector RotAxis { get { return rotAxis; } set { rotAxis = value; } }
        public projectionType ProjectionMode { get { return projectionMode; } set { projectionMode = value; Invalidate(); } }
        public shadingType ShadingMode { get { return shadingMode; } set { shadingMode = value; Invalidate(); } }
        public shadowType ShadowMode { get { return shadowMode; } set { shadowMode = value; Invalidate(); } }
        public backgroundType BackgroundMode { get { return backgroundMode; } set { backgroundMode = value; Invalidate(); } }
        public bool ShowUCSIcon { get { return showUCSIcon; } set { showUCSIcon = value; Invalidate(); } }
        public bool ShowOrigin { get { return showOrigin; } set { showOrigin = value; Invalidate(); } }
        public bool ShowLegend { get { return showLegend; } set { showLegend = value; Invalidate(); } }
        public bool ShowLabels { get { return showLabels; } set { showLabels = value; Invalidate(); } }
        public bool ShowBoundingBox { get { return showBoundingBox; } set { showBoundingBox = value; Invalidate(); } }
        public bool ShowProgress { get { return showProgress; } set { showProgress = value; Invalidate(); } }
        /// <summary>Shows TypeNote in bold at the top left.</summary>
        public bool ShowBoletext { get { return showBoletext; } set { showBoletext = value; Invalidate(); } }
        public bool IsShowConstraints { get { return isShowConstraints; } set { isShowConstraints = value; Invalidate(); } }
        public bool IsShowLoadValue { get { return isShowLoadValue; } set { isShowLoadValue = value; Invalidate(); } }
        public float[] AmbientLight { get { return ambientLight; } set { ambientLight = value; Invalidate(); } }
        public float[] MainLightDiffuse { get { return mainLightDiffuse; } set { mainLightDiffuse = value; Invalidate(); } }
        public float[] SideLightDiffuse { get { return sideLightDiffuse; } set { sideLightDiffuse = value; Invalidate(); } }
        public float EdgeWeight { get { return edgeWeight; } set { edgeWeight = value; Invalidate(); } }
        public float WireframeWeight { get { return wireframeWeight; } set { wireframeWeight = value; Invalidate(); } }
        public float PointSize { get { return pointSize; } set { pointSize = value; Point.Size = value; Invalidate(); } }
        public float FieldOfView { get { return fieldOfView; } set { fieldOfView = value; Invalidate(); } }
        public bool BackFaceCulling { get { return backFaceCulling; } set { backFaceCulling = value; Invalidate(); } }
        /// <summary>The legend's title (the result shown).</summary>
        public string TypeNote { get { return typeNote; } set { typeNote = value ?? ""; Invalidate(); } }
        /// <summary>The legend's range.</summary>
        public double StressMax { get { return _stressMax; } set { _stressMax = value; Invalidate(); } }
        public double StressMin { get { return _stressMin; } set { _stressMin = value; Invalidate(); } }
        [Category("Mouse")] public bool RotateButtonDown { get { return rotateButtonDown; } set { rotateButtonDown = value; } }
        [Category("Mouse")] public bool PanButtonDown { get { return panButtonDown; } set { panButtonDown = value; } }
        [Category("Mouse")] public bool ZoomButtonDown { get { return zoomButtonDown; } set { zoomButtonDown = value; } }
        [Category("Mouse")] public bool ZoomWindowButtonDown { get { return zoomWindowButtonDown; } set { zoomWindowButtonDown = value; } }
        [Category("Selection")] public bool SelectByPickButtonDown { get { return selectByPickButtonDown; } set { selectByPickButtonDown = value; } }
        [Category("Selection")] public bool SelectByBoxButtonDown { get { return selectByBoxButtonDown; } set { selectByBoxButtonDown = value; } }
        #endregion

        #region context
        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (renderingContext.Create(this)) OpenGLSetup();
        }

        protected override void OnHandleDestroyed(EventArgs e)
        {
            renderingContext.Delete();
            base.OnHandleDestroyed(e);
        }

        /// <summary>GL calls go to the current context; each control makes its own current first
        /// (a control not shown yet gets its window and context here, as for GetPictrue).</summary>
        public void MakeRenderingContextCurrent()
        {
            if (!IsHandleCreated) CreateHandle();
            renderingContext.MakeCurrent();
        }

        /// <summary>
        /// Sets up the pipeline once the context exists: depth test, colour-driven materials, two
        /// lights, the textures and the glyph display lists that labels call (base 1000).
        /// </summary>
        protected virtual void OpenGLSetup()
        {
            gl.Enable(GL.DEPTH_TEST);
            gl.DepthFunc(GL.LEQUAL);
            gl.Enable(GL.NORMALIZE);
            gl.Enable(GL.COLOR_MATERIAL);
            gl.ColorMaterial(GL.FRONT_AND_BACK, GL.AMBIENT_AND_DIFFUSE);
            gl.LightModelfv(GL.LIGHT_MODEL_TWO_SIDE, new float[] { 1 });
            gl.Enable(GL.LIGHT0);
            gl.Enable(GL.LIGHT1);
            gl.GenTextures(2, texNames);
            int[] bits = new int[1];
            gl.GetIntegerv(GL.STENCIL_BITS, bits);
            stencilBits = bits[0];
            gl.PixelStorei(GL.UNPACK_ALIGNMENT, 1);
            for (int c = 0; c < 256; c++)
            {
                BuildGlyphList(FontBase + (uint)c, ((char)c).ToString(), labelFont);
                BuildGlyphList(BoldFontBase + (uint)c, ((char)c).ToString(), boldFont);
            }
        }

        void BuildGlyphList(uint list, string s, Font font)
        {
            TextMask m = Mask(s, font, false);
            gl.NewList(list, GL.COMPILE);
            gl.Bitmap(m.W, m.H, 0, 3, m.W, 0, m.Bits);
            gl.EndList();
        }

        /// <summary>A 1-bit mask of the text (rows bottom-up, as glBitmap takes it).</summary>
        TextMask Mask(string s, Font font, bool cache)
        {
            TextMask m;
            string key = font.Bold + "|" + s;
            if (cache && textMasks.TryGetValue(key, out m)) return m;
            Size size;
            using (Bitmap probe = new Bitmap(1, 1))
            using (Graphics g = Graphics.FromImage(probe))
                size = Size.Ceiling(g.MeasureString(s.Length == 0 ? " " : s, font, PointF.Empty, StringFormat.GenericTypographic));
            int w = Math.Max(1, s.Length == 1 ? (int)Math.Ceiling(font.Size * 0.62) : size.Width + 1), h = Math.Max(1, (int)Math.Ceiling(font.Size * 1.25));
            m = new TextMask { W = w, H = h, Bits = new byte[(w + 7) / 8 * h] };
            using (Bitmap bmp = new Bitmap(w, h, PixelFormat.Format24bppRgb))
            {
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.Black);
                    g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit;
                    g.DrawString(s, font, Brushes.White, 0, 0, StringFormat.GenericTypographic);
                }
                int stride = (w + 7) / 8;
                for (int y = 0; y < h; y++)
                    for (int x = 0; x < w; x++)
                        if (bmp.GetPixel(x, y).G > 100)
                            m.Bits[(h - 1 - y) * stride + x / 8] |= (byte)(0x80 >> (x % 8));
            }
            if (cache) textMasks[key] = m;
            return m;
        }

        /// <summary>Loads a texture from an image embedded in the assembly under that name; an
        /// image that is not there leaves a plain grey texture.</summary>
        protected void LoadTextureFromResources(uint id, string name, int param)
        {
            Bitmap bitmap = null;
            foreach (string res in GetType().Assembly.GetManifestResourceNames())
                if (res.EndsWith(name, StringComparison.OrdinalIgnoreCase))
                    bitmap = new Bitmap(GetType().Assembly.GetManifestResourceStream(res));
            if (bitmap == null)
            {
                bitmap = new Bitmap(2, 2);
                using (Graphics g = Graphics.FromImage(bitmap)) g.Clear(Color.Gray);
            }
            using (bitmap)
            {
                bitmap.RotateFlip(RotateFlipType.RotateNoneFlipY);
                BitmapData data = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
                gl.BindTexture(GL.TEXTURE_2D, id);
                gl.TexParameteri(GL.TEXTURE_2D, GL.TEXTURE_MAG_FILTER, param);
                gl.TexParameteri(GL.TEXTURE_2D, GL.TEXTURE_MIN_FILTER, param);
                gl.PixelStorei(GL.UNPACK_ALIGNMENT, 4);
                gl.TexImage2D(GL.TEXTURE_2D, 0, GL.RGB8, data.Width, data.Height, 0, GL.BGR_EXT, GL.UNSIGNED_BYTE, data.Scan0);
                gl.PixelStorei(GL.UNPACK_ALIGNMENT, 1);
                bitmap.UnlockBits(data);
            }
        }
        #endregion

        #region camera and projection
        /// <summary>Sets the camera quaternion from rotAxis and rotAngle.</summary>
        public void UpdateCameraQuat(bool repaint)
        {
            camQuat.AxisToQuat(rotAxis, rotAngle);
            if (repaint) Invalidate();
        }

        /// <summary>
        /// Measures the entities: their centre becomes the rotation centre and scaleTo100 brings
        /// the largest extent to 100 view units. resetZoom also returns to the full view.
        /// </summary>
        public void UpdateModelSize(bool resetZoom)
        {
            float xMin = float.MaxValue, yMin = float.MaxValue, zMin = float.MaxValue;
            float xMax = float.MinValue, yMax = float.MinValue, zMax = float.MinValue;
            foreach (Entity e in entities.Values)
                e.BoundingBox(ref xMin, ref yMin, ref zMin, ref xMax, ref yMax, ref zMax);
            if (xMin > xMax) return;
            modelCentre = new Point3D((xMin + xMax) / 2, (yMin + yMax) / 2, (zMin + zMax) / 2);
            float size = Math.Max(xMax - xMin, Math.Max(yMax - yMin, zMax - zMin));
            scaleTo100 = size > 0 ? 100 / size : 1;
            if (resetZoom)
            {
                zoomRect = new RectangleF(-75, -75, 150, 150);
                prevZoomRect = zoomRect;
                zoomRectlist.Clear();
                num = 0;
            }
            Invalidate();
        }

        /// <summary>The zoom rectangle widened to the viewport's aspect; it is what is shown.</summary>
        RectangleF ViewRect()
        {
            float aspect = viewportRect.Width / Math.Max(1f, viewportRect.Height);
            RectangleF r = zoomRect;
            float cx = r.X + r.Width / 2, cy = r.Y + r.Height / 2, w = r.Width, h = r.Height;
            if (w / Math.Max(h, 1e-6f) < aspect) w = h * aspect; else h = w / aspect;
            return new RectangleF(cx - w / 2, cy - h / 2, w, h);
        }

        float EyeDistance
        {
            get { return 75f / (float)Math.Tan(MU.degToRad(Math.Max(1f, Math.Min(170f, fieldOfView))) / 2); }
        }

        protected void SceneSetupOrtho3D()
        {
            SetViewport();
            zModel = -EyeDistance;
            prevZoomRect = ViewRect();
            gl.MatrixMode(GL.PROJECTION);
            gl.LoadIdentity();
            gl.Ortho(prevZoomRect.Left, prevZoomRect.Right, prevZoomRect.Top, prevZoomRect.Bottom, 0.1, -zModel + 1000);
            gl.MatrixMode(GL.MODELVIEW);
        }

        /// <summary>A frustum whose section at the model centre's depth is the zoom rectangle.</summary>
        protected void SceneSetupPerispective3D()
        {
            SetViewport();
            zModel = -EyeDistance;
            prevZoomRect = ViewRect();
            double near = -zModel * 0.05, k = near / -zModel;
            gl.MatrixMode(GL.PROJECTION);
            gl.LoadIdentity();
            gl.Frustum(prevZoomRect.Left * k, prevZoomRect.Right * k, prevZoomRect.Top * k, prevZoomRect.Bottom * k, near, -zModel + 1000);
            gl.MatrixMode(GL.MODELVIEW);
        }

        void SetViewport()
        {
            viewportRect = new RectangleF(0, 0, Math.Max(1, Width), Math.Max(1, Height));
            gl.Viewport(0, 0, (int)viewportRect.Width, (int)viewportRect.Height);
        }

        protected void SetupOrtho2D()
        {
            SetViewport();
            gl.MatrixMode(GL.PROJECTION);
            gl.LoadIdentity();
            gl.Ortho(0, viewportRect.Width, 0, viewportRect.Height, -1000, 1000);
            gl.MatrixMode(GL.MODELVIEW);
            gl.LoadIdentity();
        }

        /// <summary>Moves the model centre (scaled) to the origin.</summary>
        protected void CenterTheModel()
        {
            gl.Translatef(-modelCentre.x * scaleTo100, -modelCentre.y * scaleTo100, -modelCentre.z * scaleTo100);
        }

        void SetupProjection()
        {
            if (projectionMode == projectionType.Parallel) SceneSetupOrtho3D(); else SceneSetupPerispective3D();
        }

        /// <summary>The model transform: camera distance, rotation, z up, centre, scale.</summary>
        void SetupModelView()
        {
            gl.MatrixMode(GL.MODELVIEW);
            gl.LoadIdentity();
            gl.Translatef(0, 0, zModel);
            gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);
            gl.Rotatef(-90, 1, 0, 0);
            CenterTheModel();
            gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
        }

        public abstract void ZoomFit();
        public abstract void ZoomWindow(int x1, int y1, int x2, int y2);
        #endregion

        #region drawing
        protected override void OnPaintBackground(PaintEventArgs e) { }

        /// <summary>Raises Paint; a handler may draw the scene itself (into the back buffer),
        /// else the control draws it. Then the buffers are swapped.</summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            int drawn = scenesDrawn;
            base.OnPaint(e);
            if (!renderingContext.IsValid) return;
            if (scenesDrawn == drawn) DrawScene(false, false);
            renderingContext.SwapBuffers();
        }

        /// <summary>A swap has the GL driver take the window's new size for the next draw.</summary>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (renderingContext.MakeCurrent()) renderingContext.SwapBuffers();
            Invalidate();
        }

        /// <summary>Entities whose Draw opens its own GL primitive (lines and points); all others
        /// emit triangles into the one the control opens.</summary>
        static bool OwnPrimitive(Entity e)
        {
            return e is Line || e is RichLine || e is LineLoop || e is Point;
        }

        /// <summary>
        /// Draws the scene into the back buffer. forSelection draws every entity in its ID colour
        /// on white, unlit, and leaves it there for reading back; otherwise the full scene is
        /// drawn, and shown when swap is true.
        /// </summary>
        public void DrawScene(bool forSelection, bool swap)
        {
            if (!renderingContext.MakeCurrent()) return;
            gl.Disable(GL.DITHER);
            if (forSelection)
            {
                gl.ClearColor(1, 1, 1, 1);
                gl.Clear(GL.COLOR_BUFFER_BIT | GL.DEPTH_BUFFER_BIT);
                SetupProjection();
                SetupModelView();
                gl.Enable(GL.DEPTH_TEST);
                gl.Disable(GL.BLEND);
                gl.Disable(GL.LIGHTING);
                DrawSelectableEntities();
                gl.Finish();
                return;
            }
            Color bg = backgroundMode == backgroundType.MidnightBlue ? Color.MidnightBlue : BackColor;
            gl.ClearColor(bg.R / 255f, bg.G / 255f, bg.B / 255f, 1);
            gl.Clear(GL.COLOR_BUFFER_BIT | GL.DEPTH_BUFFER_BIT | GL.STENCIL_BUFFER_BIT);
            SetupOrtho2D();
            gl.Disable(GL.DEPTH_TEST);
            gl.Disable(GL.LIGHTING);
            DrawBackground();
            gl.Enable(GL.DEPTH_TEST);

            SetupProjection();
            gl.MatrixMode(GL.MODELVIEW);
            gl.LoadIdentity();
            gl.Translatef(0, 0, zModel);
            SetupLights();
            if (shadowMode != shadowType.None) DrawShadow();
            SetupModelView();
            if (backFaceCulling) gl.Enable(GL.CULL_FACE); else gl.Disable(GL.CULL_FACE);
            DrawEntities();
            gl.Disable(GL.LIGHTING);
            if (showOrigin) DrawAxes(new Point3D(), 10 / scaleTo100);
            if (showBoundingBox) DrawBoundingBox();
            foreach (Label l in AllLabels()) l.UpdatePos();

            SetupOrtho2D();
            gl.Disable(GL.DEPTH_TEST);
            foreach (Label l in AllLabels()) l.Draw(zLabels, l.LabelColor);
            if (showUCSIcon) DrawUCSIcon();
            if (showLegend) DrawLegend();
            if (showProgress) DrawProgressBar();
            if (showBoletext) DrawBoldText();
            if (action == actionType.SelectByBox) DrawSelectionBox();
            if (action == actionType.ZoomWindow) DrawZoomWindowBox();
            gl.Enable(GL.DEPTH_TEST);
            gl.Finish();
            scenesDrawn++;
            if (swap) renderingContext.SwapBuffers();
        }

        IEnumerable<Label> AllLabels()
        {
            if (showLabels) foreach (Label l in labels.Values) yield return l;
            if (isShowConstraints) foreach (Label l in constraintLabels) yield return l;
            if (isShowLoadValue) foreach (Label l in loadLabels) yield return l;
        }

        void SetupLights()
        {
            gl.Lightfv(GL.LIGHT0, GL.POSITION, new float[] { 0.3f, 0.5f, 1, 0 });
            gl.Lightfv(GL.LIGHT0, GL.DIFFUSE, mainLightDiffuse);
            gl.Lightfv(GL.LIGHT0, GL.AMBIENT, ambientLight);
            gl.Lightfv(GL.LIGHT1, GL.POSITION, new float[] { -1, -0.5f, 0.2f, 0 });
            gl.Lightfv(GL.LIGHT1, GL.DIFFUSE, sideLightDiffuse);
            gl.LightModelfv(GL.LIGHT_MODEL_AMBIENT, ambientLight);
        }

        /// <summary>Draws the visible entities in the shading mode: filled (flat or smooth, lit)
        /// with edges, edges only (wireframe), or edges over depth-only fills (hidden line).</summary>
        void DrawEntities()
        {
            bool filled = shadingMode != shadingType.Wireframe;
            if (filled)
            {
                gl.ShadeModel(shadingMode == shadingType.Smooth ? GL.SMOOTH : GL.FLAT);
                if (shadingMode == shadingType.HiddenLine) gl.ColorMask(false, false, false, false);
                else gl.Enable(GL.LIGHTING);
                gl.Enable(GL.POLYGON_OFFSET_FILL);
                gl.PolygonOffset(1, 1);
                gl.PolygonMode(GL.FRONT_AND_BACK, GL.FILL);
                foreach (Entity e in entities.Values)
                {
                    if (!e.Visible || OwnPrimitive(e)) continue;
                    gl.Begin(GL.TRIANGLES);
                    e.Draw();
                    gl.End();
                }
                gl.Disable(GL.POLYGON_OFFSET_FILL);
                gl.ColorMask(true, true, true, true);
            }
            gl.Disable(GL.LIGHTING);
            foreach (Entity e in entities.Values)
                if (e.Visible && OwnPrimitive(e)) e.Draw();
            if (filled && edgeWeight <= 0) return;
            gl.LineWidth(filled ? edgeWeight : wireframeWeight);
            foreach (Entity e in entities.Values)
            {
                if (!e.Visible || OwnPrimitive(e)) continue;
                gl.Begin(GL.LINES);
                e.DrawEdges();
                gl.End();
            }
            gl.LineWidth(1);
        }

        void DrawAxes(Point3D o, float len)
        {
            gl.LineWidth(2);
            gl.Begin(GL.LINES);
            gl.Color3ub(255, 0, 0); gl.Vertex3f(o.x, o.y, o.z); gl.Vertex3f(o.x + len, o.y, o.z);
            gl.Color3ub(0, 160, 0); gl.Vertex3f(o.x, o.y, o.z); gl.Vertex3f(o.x, o.y + len, o.z);
            gl.Color3ub(0, 0, 255); gl.Vertex3f(o.x, o.y, o.z); gl.Vertex3f(o.x, o.y, o.z + len);
            gl.End();
            gl.LineWidth(1);
        }

        void DrawBoundingBox()
        {
            float x0 = float.MaxValue, y0 = float.MaxValue, z0 = float.MaxValue, x1 = float.MinValue, y1 = float.MinValue, z1 = float.MinValue;
            foreach (Entity e in entities.Values) e.BoundingBox(ref x0, ref y0, ref z0, ref x1, ref y1, ref z1);
            if (x0 > x1) return;
            float[] xs = { x0, x1 }, ys = { y0, y1 }, zs = { z0, z1 };
            gl.Color3ub(128, 128, 128);
            gl.Begin(GL.LINES);
            for (int a = 0; a < 2; a++)
                for (int b = 0; b < 2; b++)
                {
                    gl.Vertex3f(x0, ys[a], zs[b]); gl.Vertex3f(x1, ys[a], zs[b]);
                    gl.Vertex3f(xs[a], y0, zs[b]); gl.Vertex3f(xs[a], y1, zs[b]);
                    gl.Vertex3f(xs[a], ys[b], z0); gl.Vertex3f(xs[a], ys[b], z1);
                }
            gl.End();
        }

        /// <summary>The axes of the model's orientation in the bottom-left corner.</summary>
        void DrawUCSIcon()
        {
            gl.Viewport(0, 0, 80, 80);
            gl.MatrixMode(GL.PROJECTION);
            gl.LoadIdentity();
            gl.Ortho(-1.6, 1.6, -1.6, 1.6, -2, 2);
            gl.MatrixMode(GL.MODELVIEW);
            gl.LoadIdentity();
            gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);
            gl.Rotatef(-90, 1, 0, 0);
            DrawAxes(new Point3D(), 1);
            SetupOrtho2D();
        }

        void DrawZoomWindowBox()
        {
            int x1 = (int)lastPoint.x, y1 = Height - (int)lastPoint.y, x2 = (int)curPoint.x, y2 = Height - (int)curPoint.y;
            NormalizeBox(ref x1, ref y1, ref x2, ref y2);
            gl.Color3ub(255, 255, 255);
            gl.Begin(GL.LINES);
            DrawBox(x1, y1, x2, y2, 1);
            gl.End();
        }

        /// <summary>Background in the 2D pass: a single colour (the clear colour), a vertical
        /// gradient from backgroundBottomColor up to backgroundTopColor, or MidnightBlue.</summary>
        protected virtual void DrawBackground()
        {
            if (backgroundMode != backgroundType.VerticalGradient) return;
            gl.Begin(GL.QUADS);
            gl.Color3ub(backgroundBottomColor.R, backgroundBottomColor.G, backgroundBottomColor.B);
            gl.Vertex3f(0, 0, zBackground);
            gl.Vertex3f(Width, 0, zBackground);
            gl.Color3ub(backgroundTopColor.R, backgroundTopColor.G, backgroundTopColor.B);
            gl.Vertex3f(Width, Height, zBackground);
            gl.Vertex3f(0, Height, zBackground);
            gl.End();
        }

        /// <summary>Standard controls draw no shadow; the professional one does.</summary>
        protected virtual void DrawShadow() { }
        protected abstract void DrawSelectableEntities();
        protected abstract void DrawSelectionBox();
        protected abstract void DrawProgressBar();
        protected abstract void DrawLegend();
        protected abstract void DrawBoldText();

        /// <summary>Text at window position (x, y) from the bottom left, in the current colour.</summary>
        protected void DrawText(int x, int y, string text)
        {
            DrawMask(x, y, text, labelFont);
        }

        protected void DrawBoldText(int x, int y, string text)
        {
            DrawMask(x, y, text, boldFont);
        }

        void DrawMask(int x, int y, string text, Font font)
        {
            if (string.IsNullOrEmpty(text)) return;
            TextMask m = Mask(text, font, true);
            gl.RasterPos2f(x, y);
            gl.Bitmap(m.W, m.H, 0, 3, m.W, 0, m.Bits);
        }

        /// <summary>Emits a box's corners: mode 0 as one quad, mode 1 as four line pairs.</summary>
        protected void DrawBox(int x1, int y1, int x2, int y2, int mode)
        {
            int z = (int)zLabels;
            int[][] c = { new[] { x1, y1 }, new[] { x2, y1 }, new[] { x2, y2 }, new[] { x1, y2 } };
            for (int i = 0; i < 4; i++)
            {
                gl.Vertex3i(c[i][0], c[i][1], z);
                if (mode == 1) gl.Vertex3i(c[(i + 1) % 4][0], c[(i + 1) % 4][1], z);
            }
        }

        /// <summary>Orders the corners so that (x1, y1) is the lower left.</summary>
        protected static void NormalizeBox(ref int x1, ref int y1, ref int x2, ref int y2)
        {
            if (x1 > x2) { int t = x1; x1 = x2; x2 = t; }
            if (y1 > y2) { int t = y1; y1 = y2; y2 = t; }
        }

        /// <summary>Puts the selection box's corners in the control's Text, for a status bar.</summary>
        protected void SelectionBoxOnStatusBar()
        {
            Text = string.Format("{0},{1} - {2},{3}", (int)lastPoint.x, (int)lastPoint.y, (int)curPoint.x, (int)curPoint.y);
        }

        /// <summary>Renders the view off the screen (into the back buffer, not shown) and returns it.</summary>
        public Bitmap GetPictrue()
        {
            // A control not shown yet gets its (unmapped) window and context here.
            if (!IsHandleCreated) CreateHandle();
            if (!renderingContext.MakeCurrent()) return null;
            DrawScene(false, false);
            int w = Math.Max(1, Width), h = Math.Max(1, Height);
            byte[] px = new byte[w * h * 3];
            gl.PixelStorei(GL.PACK_ALIGNMENT, 1);
            gl.ReadBuffer(GL.BACK);
            gl.ReadPixels(0, 0, w, h, GL.BGR_EXT, GL.UNSIGNED_BYTE, px);
            Bitmap bmp = new Bitmap(w, h, PixelFormat.Format24bppRgb);
            BitmapData data = bmp.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb);
            for (int y = 0; y < h; y++)
                System.Runtime.InteropServices.Marshal.Copy(px, (h - 1 - y) * w * 3, data.Scan0 + y * data.Stride, w * 3);
            bmp.UnlockBits(data);
            return bmp;
        }

        /// <summary>Saves the off-screen render; the format follows the extension (JPEG by default).</summary>
        public void GetPictrue(string path)
        {
            using (Bitmap bmp = GetPictrue())
            {
                if (bmp == null) return;
                string ext = System.IO.Path.GetExtension(path).ToLowerInvariant();
                ImageFormat f = ext == ".png" ? ImageFormat.Png : ext == ".bmp" ? ImageFormat.Bmp : ImageFormat.Jpeg;
                // through System.IO, which maps the program's backslashed paths under Mono
                using (System.IO.Stream s = System.IO.File.Create(path)) bmp.Save(s, f);
            }
        }
        #endregion

        #region mouse
        public void SetRotateCursor() { Cursor = Cursors.SizeAll; }
        public void SetZoomCursor() { Cursor = Cursors.SizeNS; }
        public void SetHandCursor() { Cursor = Cursors.Hand; }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (action == actionType.SelectByPick || action == actionType.SelectByBox) return;
            curPoint.x = lastPoint.x = e.X;
            curPoint.y = lastPoint.y = e.Y;
            if (e.Button == MouseButtons.Middle) action = actionType.Pan;
            else if (e.Button != MouseButtons.Left) return;
            else if (rotateButtonDown) action = actionType.Rotate;
            else if (panButtonDown) action = actionType.Pan;
            else if (zoomButtonDown) action = actionType.Zoom;
            else if (zoomWindowButtonDown) action = actionType.ZoomWindow;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            float dx = e.X - curPoint.x, dy = e.Y - curPoint.y;
            switch (action)
            {
                case actionType.Rotate:
                    if (dx == 0 && dy == 0) return;
                    Quaternion drag = new Quaternion(0, 0, 0, 1);
                    Vector axis = new Vector(dy, dx, 0);
                    axis.Normalize();
                    drag.AxisToQuat(axis, (float)Math.Sqrt(dx * dx + dy * dy) * 0.01f);
                    camQuat = camQuat * drag;
                    camQuat.GetAxisAngle(ref rotAxis, ref rotAngle);
                    break;
                case actionType.Pan:
                    float s = prevZoomRect.Width / Math.Max(1f, viewportRect.Width);
                    zoomRect.X -= dx * s;
                    zoomRect.Y += dy * s;
                    break;
                case actionType.Zoom:
                    Zoom((float)Math.Exp(dy * 0.01));
                    break;
                case actionType.ZoomWindow:
                    break;
                default:
                    return;
            }
            curPoint.x = e.X;
            curPoint.y = e.Y;
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (action == actionType.ZoomWindow && Math.Abs(curPoint.x - lastPoint.x) > 2 && Math.Abs(curPoint.y - lastPoint.y) > 2)
                ZoomWindow((int)lastPoint.x, Height - (int)lastPoint.y, (int)curPoint.x, Height - (int)curPoint.y);
            action = actionType.None;
            Invalidate();
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            Zoom(e.Delta > 0 ? 0.9f : 1.1f);
            Invalidate();
        }

        /// <summary>Scales the zoom rectangle about its centre (below 1 zooms in).</summary>
        void Zoom(float factor)
        {
            float cx = zoomRect.X + zoomRect.Width / 2, cy = zoomRect.Y + zoomRect.Height / 2;
            zoomRect = new RectangleF(cx - zoomRect.Width * factor / 2, cy - zoomRect.Height * factor / 2, zoomRect.Width * factor, zoomRect.Height * factor);
        }
        #endregion
    }
}
