/*
 * A Line drawn with its own width and 16-bit stipple pattern, both on screen and in the
 * color-coded selection pass, and copyable into an independent instance. Both drawing methods use
 * the same width and pattern so the pickable shape matches the visible one.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using OpenGL;

namespace openglFramework
{
    [Serializable]
    public class RichLine:Line
    {
        protected ushort pattern;
        protected float weight;
        public RichLine(float[] p1, float[] p2, Color color, float weight, ushort pattern, bool visible)
            : base(p1, p2, color,visible)
        {
            this.weight = weight;
            this.pattern = pattern;
            this.visible = visible;
        }


        public override void Draw()
        {
            base.Draw();
            gl.LineWidth(weight);
            // The repeat factor 3 stretches each pattern bit over three pixels, making the dashes
            // three times longer.
            gl.LineStipple(3, pattern);
            gl.Enable(OpenGL.gl.LINE_STIPPLE);
            gl.Begin(OpenGL.gl.LINES);
            gl.Vertex3fv(vertices[0]);
            gl.Vertex3fv(vertices[1]);
            gl.End();
            // Stipple is turned off after the segment so later primitives are not dashed, while
            // the line width stays at weight.
            gl.Disable(OpenGL.gl.LINE_STIPPLE);
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            // The index-mapped color stands for this entity in the selection pass, so it replaces
            // the display color.
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.LineWidth(weight);
            gl.LineStipple(3, pattern);
            gl.Enable(OpenGL.gl.LINE_STIPPLE);
            gl.Begin(OpenGL.gl.LINES);
            gl.Vertex3fv(vertices[0]);
            gl.Vertex3fv(vertices[1]);
            gl.End();
            gl.Disable(OpenGL.gl.LINE_STIPPLE);
        }

        public override EntityStandard Duplicate()
        {
            // Expects exactly two vertices of three floats each; fresh arrays keep the copy
            // independent of this line's vertices.
            float[][] ver = new float[2][];
            byte count = 0;
            foreach (float[] vertex in vertices)
            {
                ver[count]=new float[3];
                vertex.CopyTo(ver[count], 0);
                count++;
            }
            return new RichLine(ver[0], ver[1], color, weight, pattern,visible);
        }

    }
}
