// Stand-in for the GL wrapper (namespace OpenGL) that the display library was written against.
// Only the calls the library makes, each P/Invoked into the machine's libGL.so.1 / libGLU.so.1.
// Constants serve the three forms the files use: GL.X, gl.X and OpenGL.GL_X (see OpenGLNames.cs).
using System;
using System.Runtime.InteropServices;

namespace OpenGL
{
    /// <summary>GL 1.1 constants, unprefixed (GL.BLEND, gl.LINES).</summary>
    public class GL
    {
        public const int POINTS = 0x0000, LINES = 0x0001, LINE_LOOP = 0x0002, LINE_STRIP = 0x0003,
            TRIANGLES = 0x0004, TRIANGLE_STRIP = 0x0005, TRIANGLE_FAN = 0x0006, QUADS = 0x0007, POLYGON = 0x0009;
        public const int DEPTH_BUFFER_BIT = 0x0100, STENCIL_BUFFER_BIT = 0x0400, COLOR_BUFFER_BIT = 0x4000;
        public const int NEVER = 0x0200, LESS = 0x0201, EQUAL = 0x0202, LEQUAL = 0x0203, ALWAYS = 0x0207;
        public const int SRC_ALPHA = 0x0302, ONE_MINUS_SRC_ALPHA = 0x0303;
        public const int FRONT = 0x0404, BACK = 0x0405, FRONT_AND_BACK = 0x0408, BACK_LEFT = 0x0402;
        public const int CULL_FACE = 0x0B44, LIGHTING = 0x0B50, DEPTH_TEST = 0x0B71, STENCIL_TEST = 0x0B90,
            NORMALIZE = 0x0BA1, DITHER = 0x0BD0, BLEND = 0x0BE2, LINE_STIPPLE = 0x0B24, LINE_SMOOTH = 0x0B20, COLOR_MATERIAL = 0x0B57,
            POLYGON_OFFSET_FILL = 0x8037, LIGHT0 = 0x4000, LIGHT1 = 0x4001, TEXTURE_2D = 0x0DE1;
        public const int VIEWPORT = 0x0BA2, MODELVIEW_MATRIX = 0x0BA6, PROJECTION_MATRIX = 0x0BA7, STENCIL_BITS = 0x0D57;
        public const int MODELVIEW = 0x1700, PROJECTION = 0x1701;
        public const int POINT = 0x1B00, LINE = 0x1B01, FILL = 0x1B02;
        public const int FLAT = 0x1D00, SMOOTH = 0x1D01;
        public const int AMBIENT = 0x1200, DIFFUSE = 0x1201, SPECULAR = 0x1202, POSITION = 0x1203,
            AMBIENT_AND_DIFFUSE = 0x1602, LIGHT_MODEL_AMBIENT = 0x0B53, LIGHT_MODEL_TWO_SIDE = 0x0B52;
        public const int KEEP = 0x1E00, REPLACE = 0x1E01;
        public const int UNSIGNED_BYTE = 0x1401, FLOAT = 0x1406, RGB = 0x1907, RGBA = 0x1908, RGB8 = 0x8051, BGR_EXT = 0x80E0;
        public const int BITMAP = 0x1A00, COMPILE = 0x1300, LINEAR = 0x2601, NEAREST = 0x2600;
        public const int TEXTURE_MAG_FILTER = 0x2800, TEXTURE_MIN_FILTER = 0x2801;
        public const int PACK_ALIGNMENT = 0x0D05, UNPACK_ALIGNMENT = 0x0CF5;
        public const int CLIENT_ALL_ATTRIB_BITS = unchecked((int)0xFFFFFFFF);
    }

    /// <summary>The GL calls (gl.Begin ...), with the constants of GL reachable as gl.X.</summary>
    public class gl : GL
    {
        const string L = "libGL.so.1";
        [DllImport(L, EntryPoint = "glBegin")] public static extern void Begin(int mode);
        [DllImport(L, EntryPoint = "glEnd")] public static extern void End();
        [DllImport(L, EntryPoint = "glVertex3f")] public static extern void Vertex3f(float x, float y, float z);
        [DllImport(L, EntryPoint = "glVertex3fv")] public static extern void Vertex3fv(float[] v);
        [DllImport(L, EntryPoint = "glVertex3i")] public static extern void Vertex3i(int x, int y, int z);
        [DllImport(L, EntryPoint = "glVertex2i")] public static extern void Vertex2i(int x, int y);
        [DllImport(L, EntryPoint = "glNormal3f")] public static extern void Normal3f(float x, float y, float z);
        [DllImport(L, EntryPoint = "glColor3ub")] public static extern void Color3ub(byte r, byte g, byte b);
        [DllImport(L, EntryPoint = "glColor4ub")] public static extern void Color4ub(byte r, byte g, byte b, byte a);
        [DllImport(L, EntryPoint = "glColor3f")] public static extern void Color3f(float r, float g, float b);
        [DllImport(L, EntryPoint = "glColor4f")] public static extern void Color4f(float r, float g, float b, float a);
        [DllImport(L, EntryPoint = "glTexCoord2f")] public static extern void TexCoord2f(float s, float t);
        [DllImport(L, EntryPoint = "glEnable")] public static extern void Enable(int cap);
        [DllImport(L, EntryPoint = "glDisable")] public static extern void Disable(int cap);
        [DllImport(L, EntryPoint = "glBlendFunc")] public static extern void BlendFunc(int s, int d);
        [DllImport(L, EntryPoint = "glLineWidth")] public static extern void LineWidth(float w);
        [DllImport(L, EntryPoint = "glPointSize")] public static extern void PointSize(float s);
        [DllImport(L, EntryPoint = "glLineStipple")] public static extern void LineStipple(int factor, ushort pattern);
        [DllImport(L, EntryPoint = "glPolygonMode")] public static extern void PolygonMode(int face, int mode);
        [DllImport(L, EntryPoint = "glPolygonOffset")] public static extern void PolygonOffset(float factor, float units);
        [DllImport(L, EntryPoint = "glShadeModel")] public static extern void ShadeModel(int mode);
        [DllImport(L, EntryPoint = "glColorMask")] public static extern void ColorMask([MarshalAs(UnmanagedType.U1)] bool r, [MarshalAs(UnmanagedType.U1)] bool g, [MarshalAs(UnmanagedType.U1)] bool b, [MarshalAs(UnmanagedType.U1)] bool a);
        [DllImport(L, EntryPoint = "glMatrixMode")] public static extern void MatrixMode(int mode);
        [DllImport(L, EntryPoint = "glLoadIdentity")] public static extern void LoadIdentity();
        [DllImport(L, EntryPoint = "glPushMatrix")] public static extern void PushMatrix();
        [DllImport(L, EntryPoint = "glPopMatrix")] public static extern void PopMatrix();
        [DllImport(L, EntryPoint = "glMultMatrixf")] public static extern void MultMatrixf(float[] m);
        [DllImport(L, EntryPoint = "glRotatef")] public static extern void Rotatef(float angle, float x, float y, float z);
        [DllImport(L, EntryPoint = "glTranslatef")] public static extern void Translatef(float x, float y, float z);
        [DllImport(L, EntryPoint = "glScalef")] public static extern void Scalef(float x, float y, float z);
        [DllImport(L, EntryPoint = "glOrtho")] public static extern void Ortho(double l, double r, double b, double t, double n, double f);
        [DllImport(L, EntryPoint = "glFrustum")] public static extern void Frustum(double l, double r, double b, double t, double n, double f);
        [DllImport(L, EntryPoint = "glDepthMask")] public static extern void DepthMask([MarshalAs(UnmanagedType.U1)] bool flag);
        [DllImport(L, EntryPoint = "glViewport")] public static extern void Viewport(int x, int y, int w, int h);
        [DllImport(L, EntryPoint = "glClearColor")] public static extern void ClearColor(float r, float g, float b, float a);
        [DllImport(L, EntryPoint = "glClear")] public static extern void Clear(int mask);
        [DllImport(L, EntryPoint = "glDepthFunc")] public static extern void DepthFunc(int func);
        [DllImport(L, EntryPoint = "glStencilFunc")] public static extern void StencilFunc(int func, int refv, uint mask);
        [DllImport(L, EntryPoint = "glStencilOp")] public static extern void StencilOp(int fail, int zfail, int zpass);
        [DllImport(L, EntryPoint = "glLightfv")] public static extern void Lightfv(int light, int pname, float[] p);
        [DllImport(L, EntryPoint = "glLightModelfv")] public static extern void LightModelfv(int pname, float[] p);
        [DllImport(L, EntryPoint = "glColorMaterial")] public static extern void ColorMaterial(int face, int mode);
        [DllImport(L, EntryPoint = "glGenTextures")] public static extern void GenTextures(int n, uint[] textures);
        [DllImport(L, EntryPoint = "glBindTexture")] public static extern void BindTexture(int target, uint texture);
        [DllImport(L, EntryPoint = "glTexParameteri")] public static extern void TexParameteri(int target, int pname, int param);
        [DllImport(L, EntryPoint = "glTexImage2D")] public static extern void TexImage2D(int target, int level, int internalFormat, int w, int h, int border, int format, int type, IntPtr pixels);
        [DllImport(L, EntryPoint = "glReadBuffer")] public static extern void ReadBuffer(int mode);
        [DllImport(L, EntryPoint = "glReadPixels")] public static extern void ReadPixels(int x, int y, int w, int h, int format, int type, byte[] pixels);
        [DllImport(L, EntryPoint = "glPixelStorei")] public static extern void PixelStorei(int pname, int param);
        [DllImport(L, EntryPoint = "glPushClientAttrib")] public static extern void PushClientAttrib(int mask);
        [DllImport(L, EntryPoint = "glPopClientAttrib")] public static extern void PopClientAttrib();
        [DllImport(L, EntryPoint = "glRasterPos2f")] public static extern void RasterPos2f(float x, float y);
        [DllImport(L, EntryPoint = "glBitmap")] public static extern void Bitmap(int w, int h, float xorig, float yorig, float xmove, float ymove, byte[] bitmap);
        [DllImport(L, EntryPoint = "glGenLists")] public static extern uint GenLists(int range);
        [DllImport(L, EntryPoint = "glNewList")] public static extern void NewList(uint list, int mode);
        [DllImport(L, EntryPoint = "glEndList")] public static extern void EndList();
        [DllImport(L, EntryPoint = "glListBase")] public static extern void ListBase(uint b);
        [DllImport(L, EntryPoint = "glCallLists", CharSet = CharSet.Ansi)] public static extern void CallLists(int n, int type, [MarshalAs(UnmanagedType.LPStr)] string lists);
        [DllImport(L, EntryPoint = "glGetDoublev")] public static extern void GetDoublev(int pname, double[] p);
        [DllImport(L, EntryPoint = "glGetIntegerv")] public static extern void GetIntegerv(int pname, int[] p);
        [DllImport(L, EntryPoint = "glFinish")] public static extern void Finish();
    }

    /// <summary>The GLU calls.</summary>
    public class glu
    {
        const string L = "libGLU.so.1";
        [DllImport(L, EntryPoint = "gluProject")]
        public static extern int Project(double objX, double objY, double objZ, double[] model, double[] proj, int[] view, out double winX, out double winY, out double winZ);
        [DllImport(L, EntryPoint = "gluPerspective")]
        public static extern void Perspective(double fovy, double aspect, double zNear, double zFar);
    }
}
