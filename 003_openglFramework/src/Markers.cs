using System;
using System.Drawing;
using Geometry;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// A text label tied to a model point: the control projects the point to the screen each
    /// frame and draws a short leader (leaderLength pixels, up and to the right) ending at the text.
    /// </summary>
    [Serializable]
    public class LeaderLabel : Label
    {
        public Point3D Pos;
        public int leaderLength;
        /// <summary>The label's key in the control's labels.</summary>
        public int LabelIDinLables;

        public LeaderLabel(Point3D pos, string text, int leaderLength, LeaderType type, bool visible, Color color)
            : base(text)
        {
            Pos = pos;
            this.leaderLength = leaderLength;
            leadType = type;
            Visible = visible;
            LabelColor = color;
        }

        /// <summary>Projects the anchor with the current matrices (call in the 3D pass).</summary>
        public override void UpdatePos()
        {
            UpdatePos(Pos.x, Pos.y, Pos.z);
        }

        public override void Draw(float layer, Color color)
        {
            if (!Visible) return;
            gl.Color3ub(color.R, color.G, color.B);
            gl.Begin(GL.LINES);
            gl.Vertex3f(xPos, yPos, layer);
            gl.Vertex3f(xPos + leaderLength, yPos + leaderLength, layer);
            gl.End();
            Draw(leaderLength + 1, leaderLength + 1, color);
        }
    }

    /// <summary>
    /// A support symbol: a triangle drawn on the screen with its tip at the constrained point,
    /// 12 pixels high, opening away from the constraint direction's screen projection.
    /// </summary>
    [Serializable]
    public class ConstraintEntity : Label
    {
        public FEMConstraint Constraint;
        float baseX, baseY;

        public ConstraintEntity(FEMConstraint constraint, string text, bool visible) : base(text)
        {
            Constraint = constraint;
            Visible = visible;
            LabelColor = Color.Green;
        }

        public override void UpdatePos()
        {
            Point3D p = Constraint.Pos;
            UpdatePos(p.x, p.y, p.z);
            Vector d = Constraint.Direct;
            float x, y, z;
            Project(p.x + d.x, p.y + d.y, p.z + d.z, out x, out y, out z);
            float dx = x - xPos, dy = y - yPos, len = (float)Math.Sqrt(dx * dx + dy * dy);
            if (len < 1e-6f) { dx = 0; dy = -1; len = 1; }
            baseX = xPos + 12 * dx / len;
            baseY = yPos + 12 * dy / len;
        }

        public override void Draw(float layer, Color color)
        {
            if (!Visible) return;
            float nx = -(baseY - yPos) / 2, ny = (baseX - xPos) / 2;
            gl.Color3ub(color.R, color.G, color.B);
            gl.Begin(GL.TRIANGLES);
            gl.Vertex3f(xPos, yPos, layer);
            gl.Vertex3f(baseX + nx, baseY + ny, layer);
            gl.Vertex3f(baseX - nx, baseY - ny, layer);
            gl.End();
        }
    }

    /// <summary>
    /// A sphere (a measuring point marker) with M slices and N stacks; its triangles go into the
    /// control's open triangle primitive.
    /// </summary>
    [Serializable]
    public class Sphere : EntityStandard
    {
        public float X, Y, Z, Radius;
        public int M, N;

        public Sphere(float x, float y, float z, float radius, int m, int n, Color color, bool visible) : base(color, color)
        {
            X = x; Y = y; Z = z; Radius = radius;
            M = Math.Max(3, m); N = Math.Max(2, n);
            this.visible = visible;
        }

        void Vertex(int i, int j, bool normal)
        {
            double th = Math.PI * j / N, ph = 2 * Math.PI * i / M;
            float nx = (float)(Math.Sin(th) * Math.Cos(ph)), ny = (float)(Math.Sin(th) * Math.Sin(ph)), nz = (float)Math.Cos(th);
            if (normal) gl.Normal3f(nx, ny, nz);
            gl.Vertex3f(X + Radius * nx, Y + Radius * ny, Z + Radius * nz);
        }

        void Triangles(bool normals)
        {
            for (int j = 0; j < N; j++)
                for (int i = 0; i < M; i++)
                {
                    Vertex(i, j, normals); Vertex(i, j + 1, normals); Vertex(i + 1, j + 1, normals);
                    Vertex(i, j, normals); Vertex(i + 1, j + 1, normals); Vertex(i + 1, j, normals);
                }
        }

        public override void Draw()
        {
            base.Draw();
            Triangles(true);
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(GL.TRIANGLES);
            Triangles(false);
            gl.End();
        }

        public override void DrawForShadow()
        {
            Triangles(false);
        }

        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            xMin = Math.Min(xMin, X - Radius); yMin = Math.Min(yMin, Y - Radius); zMin = Math.Min(zMin, Z - Radius);
            xMax = Math.Max(xMax, X + Radius); yMax = Math.Max(yMax, Y + Radius); zMax = Math.Max(zMax, Z + Radius);
        }

        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            float x, y, z;
            Label.Project(X, Y, Z, out x, out y, out z);
            left = Math.Min(left, x); right = Math.Max(right, x);
            bottom = Math.Min(bottom, y); top = Math.Max(top, y);
        }
    }

    /// <summary>
    /// A single point, drawn as a GL point of the control's point size.
    /// </summary>
    [Serializable]
    public class Point : EntityStandard
    {
        public float X, Y, Z;
        public static float Size = 4;

        public Point(float x, float y, float z, Color color, bool visible) : base(color, color)
        {
            X = x; Y = y; Z = z;
            this.visible = visible;
        }

        public override void Draw()
        {
            base.Draw();
            gl.PointSize(Size);
            gl.Begin(GL.POINTS);
            gl.Vertex3f(X, Y, Z);
            gl.End();
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.PointSize(Math.Max(Size, 6));
            gl.Begin(GL.POINTS);
            gl.Vertex3f(X, Y, Z);
            gl.End();
        }

        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            xMin = Math.Min(xMin, X); yMin = Math.Min(yMin, Y); zMin = Math.Min(zMin, Z);
            xMax = Math.Max(xMax, X); yMax = Math.Max(yMax, Y); zMax = Math.Max(zMax, Z);
        }

        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            float x, y, z;
            Label.Project(X, Y, Z, out x, out y, out z);
            left = Math.Min(left, x); right = Math.Max(right, x);
            bottom = Math.Min(bottom, y); top = Math.Max(top, y);
        }
    }
}
