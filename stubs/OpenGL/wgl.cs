// Stand-in for the wrapper's context calls (Windows.GetDC/ChoosePixelFormat/SetPixelFormat/
// SwapBuffers and wgl.CreateContext/MakeCurrent/DeleteContext), done with GLX on the X display
// that Mono's System.Windows.Forms uses. A window handle there is the X window id. Only window
// device contexts (from GetDC) take a GL context: a handle passed as an int cannot carry a 64-bit
// GDI+ pointer, so a bitmap's device context gets none (format 0, context 0).
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace OpenGL
{
    public class PFD
    {
        public const int PFD_DOUBLEBUFFER = 0x1, PFD_DRAW_TO_WINDOW = 0x4, PFD_DRAW_TO_BITMAP = 0x8, PFD_SUPPORT_OPENGL = 0x20;
    }

    public class PixelFormatDescriptor
    {
        public int dwFlags;
        public byte PixelType;
        public byte ColorBits = 24;
        public byte DepthBits = 16;
        public byte StencilBits;
    }

    public class Windows
    {
        internal class DC { public IntPtr Window; public IntPtr Visual; }
        internal static readonly Dictionary<int, DC> dcs = new Dictionary<int, DC>();
        static int nextDC = 1;

        const string X11 = "libX11.so.6";
        [DllImport(X11)] static extern int XGetWindowAttributes(IntPtr dpy, IntPtr w, IntPtr attr);
        [DllImport(X11)] static extern IntPtr XVisualIDFromVisual(IntPtr visual);
        [DllImport(X11)] static extern IntPtr XGetVisualInfo(IntPtr dpy, IntPtr mask, IntPtr template, out int n);
        [DllImport("libGL.so.1")] static extern void glXSwapBuffers(IntPtr dpy, IntPtr drawable);

        static IntPtr display;
        /// <summary>The X display of Mono's WinForms (XplatUIX11.DisplayHandle).</summary>
        public static IntPtr Display
        {
            get
            {
                if (display == IntPtr.Zero)
                {
                    Type t = typeof(System.Windows.Forms.Control).Assembly.GetType("System.Windows.Forms.XplatUIX11");
                    var f = t?.GetField("DisplayHandle", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public);
                    if (f != null) display = (IntPtr)f.GetValue(null);
                    if (display == IntPtr.Zero) throw new InvalidOperationException("No X display: OpenGL needs Mono's X11 WinForms.");
                }
                return display;
            }
        }

        /// <summary>A device context for a window (its X window id).</summary>
        public static int GetDC(IntPtr hWnd)
        {
            lock (dcs) { dcs[nextDC] = new DC { Window = hWnd }; return nextDC++; }
        }


        internal static DC Get(int hdc)
        {
            DC dc;
            lock (dcs) dcs.TryGetValue(hdc, out dc);
            return dc;
        }

        /// <summary>Takes the window's own visual (a GL context must match it). Returns 1 when it
        /// is found, 0 otherwise.</summary>
        public static int ChoosePixelFormat(int hdc, PixelFormatDescriptor pfd)
        {
            DC dc = Get(hdc);
            if (dc == null) return 0;
            IntPtr dpy = Display;
            IntPtr attr = Marshal.AllocHGlobal(256), tmpl = Marshal.AllocHGlobal(64);
            try
            {
                if (XGetWindowAttributes(dpy, dc.Window, attr) == 0) return 0;
                Marshal.WriteIntPtr(tmpl, 8, XVisualIDFromVisual(Marshal.ReadIntPtr(attr, 24)));
                int n;
                dc.Visual = XGetVisualInfo(dpy, new IntPtr(1), tmpl, out n);
            }
            finally { Marshal.FreeHGlobal(attr); Marshal.FreeHGlobal(tmpl); }
            return dc.Visual == IntPtr.Zero ? 0 : 1;
        }

        public static bool SetPixelFormat(int hdc, int format, PixelFormatDescriptor pfd)
        {
            DC dc = Get(hdc);
            return dc != null && dc.Visual != IntPtr.Zero && format != 0;
        }

        public static bool SwapBuffers(int hdc)
        {
            DC dc = Get(hdc);
            if (dc == null) return false;
            glXSwapBuffers(Display, dc.Window);
            return true;
        }
    }

    public class wgl
    {
        class RC { public IntPtr Context; }
        static readonly Dictionary<int, RC> rcs = new Dictionary<int, RC>();
        static int nextRC = 1;

        [DllImport("libGL.so.1")] static extern IntPtr glXCreateContext(IntPtr dpy, IntPtr vis, IntPtr share, bool direct);
        [DllImport("libGL.so.1")] static extern bool glXMakeCurrent(IntPtr dpy, IntPtr drawable, IntPtr ctx);
        [DllImport("libGL.so.1")] static extern void glXDestroyContext(IntPtr dpy, IntPtr ctx);
        [DllImport("libGL.so.1")] static extern IntPtr glXGetCurrentContext();

        /// <summary>Makes a GLX context for the device context's visual; 0 when there is none.</summary>
        public static int CreateContext(int hdc)
        {
            Windows.DC dc = Windows.Get(hdc);
            if (dc == null || dc.Visual == IntPtr.Zero) return 0;
            IntPtr ctx = glXCreateContext(Windows.Display, dc.Visual, IntPtr.Zero, true);
            if (ctx == IntPtr.Zero) return 0;
            lock (rcs) { rcs[nextRC] = new RC { Context = ctx }; return nextRC++; }
        }

        public static bool MakeCurrent(int hdc, int hglrc)
        {
            IntPtr dpy = Windows.Display;
            RC rc;
            lock (rcs) rcs.TryGetValue(hglrc, out rc);
            if (rc == null) return glXMakeCurrent(dpy, IntPtr.Zero, IntPtr.Zero);
            Windows.DC dc = Windows.Get(hdc);
            if (dc == null) return false;
            return glXMakeCurrent(dpy, dc.Window, rc.Context);
        }

        public static bool DeleteContext(int hglrc)
        {
            RC rc;
            lock (rcs) { if (!rcs.TryGetValue(hglrc, out rc)) return false; rcs.Remove(hglrc); }
            IntPtr dpy = Windows.Display;
            if (glXGetCurrentContext() == rc.Context) glXMakeCurrent(dpy, IntPtr.Zero, IntPtr.Zero);
            glXDestroyContext(dpy, rc.Context);
            return true;
        }
    }
}
