// Stand-in for the wrapper's OpenGL class: the constants with their GL_ prefix (OpenGL.GL_BLEND)
// and the calls as OpenGL.gl.X. The display library's files name it from inside namespace
// openglFramework, where a class of that name is found before the namespace OpenGL.
namespace openglFramework
{
    public class OpenGL
    {
        public class gl : global::OpenGL.gl { }
        public const int GL_LINES = global::OpenGL.GL.LINES, GL_QUADS = global::OpenGL.GL.QUADS, GL_POLYGON = global::OpenGL.GL.POLYGON,
            GL_TRIANGLES = global::OpenGL.GL.TRIANGLES, GL_BLEND = global::OpenGL.GL.BLEND, GL_LIGHTING = global::OpenGL.GL.LIGHTING,
            GL_CULL_FACE = global::OpenGL.GL.CULL_FACE, GL_LINE_STIPPLE = global::OpenGL.GL.LINE_STIPPLE, GL_DEPTH_TEST = global::OpenGL.GL.DEPTH_TEST,
            GL_SRC_ALPHA = global::OpenGL.GL.SRC_ALPHA, GL_ONE_MINUS_SRC_ALPHA = global::OpenGL.GL.ONE_MINUS_SRC_ALPHA,
            GL_FRONT_AND_BACK = global::OpenGL.GL.FRONT_AND_BACK, GL_FILL = global::OpenGL.GL.FILL, GL_LINE = global::OpenGL.GL.LINE,
            GL_MODELVIEW = global::OpenGL.GL.MODELVIEW, GL_PROJECTION = global::OpenGL.GL.PROJECTION,
            GL_CLIENT_ALL_ATTRIB_BITS = global::OpenGL.GL.CLIENT_ALL_ATTRIB_BITS, GL_BACK_LEFT = global::OpenGL.GL.BACK_LEFT,
            GL_PACK_ALIGNMENT = global::OpenGL.GL.PACK_ALIGNMENT, GL_RGB = global::OpenGL.GL.RGB, GL_UNSIGNED_BYTE = global::OpenGL.GL.UNSIGNED_BYTE;
    }
}
