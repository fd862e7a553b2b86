using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using Geometry;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// A solid or shell element drawn from its faces (split into triangles) at the nodes'
    /// current positions. Made with a colour it is filled with that colour; made with
    /// byNodeColor true every vertex takes its node's NodeColor (the result contour).
    /// </summary>
    [Serializable]
    public class Quads : EntityProfessional
    {
        public Cell Cell;
        /// <summary>One normal per face of the cell.</summary>
        public List<Vector> normals;
        protected bool byNodeColor;

        public Quads(Cell cell, bool byNodeColor, Color edgecolor, bool visible, ElementType type)
            : this(cell, cell.cellColor, edgecolor, visible, type)
        {
            this.byNodeColor = byNodeColor;
        }

        public Quads(Cell cell, Color color, Color edgecolor, bool visible, ElementType type)
            : base(color, edgecolor)
        {
            Cell = cell;
            this.visible = visible;
            ElemType = type;
            normals = new List<Vector>();
            foreach (int[] f in cell.Faces)
                normals.Add(FaceNormal(f));
        }

        Vector FaceNormal(int[] f)
        {
            Vector n = Vector.GetNormal(Cell.NodeList[f[0]].Pos, Cell.NodeList[f[1]].Pos, Cell.NodeList[f[2]].Pos);
            if (!n.IsZero()) n.Normalize();
            return n;
        }

        static void Vertex(Node n)
        {
            gl.Vertex3f(n.Pos.x, n.Pos.y, n.Pos.z);
        }

        /// <summary>Each face as triangles (0,1,2), (0,2,3).</summary>
        void Triangles(Action<int[], int> emit)
        {
            int[][] faces = Cell.Faces;
            for (int i = 0; i < faces.Length; i++)
                for (int k = 1; k + 1 < faces[i].Length; k++)
                    emit(new[] { faces[i][0], faces[i][k], faces[i][k + 1] }, i);
        }

        /// <summary>Emits triangles into the primitive the control has opened.</summary>
        public override void Draw()
        {
            base.Draw();
            Triangles((t, face) =>
            {
                Vector n = face < normals.Count ? normals[face] : FaceNormal(Cell.Faces[face]);
                gl.Normal3f(n.x, n.y, n.z);
                foreach (int i in t)
                {
                    Node node = Cell.NodeList[i];
                    if (byNodeColor && !selected) gl.Color4ub(node.NodeColor.R, node.NodeColor.G, node.NodeColor.B, 255);
                    Vertex(node);
                }
            });
        }

        /// <summary>Emits the element's edges as pairs into the control's line primitive.</summary>
        public override void DrawEdges()
        {
            gl.Color3ub(Edgecolor.R, Edgecolor.G, Edgecolor.B);
            int[,] e = Cell.Edges;
            for (int i = 0; i < e.GetLength(0); i++)
            {
                Vertex(Cell.NodeList[e[i, 0]]);
                Vertex(Cell.NodeList[e[i, 1]]);
            }
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(GL.TRIANGLES);
            Triangles((t, face) => { foreach (int i in t) Vertex(Cell.NodeList[i]); });
            gl.End();
        }

        public override void DrawForShadow()
        {
            Triangles((t, face) => { foreach (int i in t) Vertex(Cell.NodeList[i]); });
        }

        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            foreach (Node n in Cell.NodeList)
            {
                xMin = Math.Min(xMin, n.Pos.x); yMin = Math.Min(yMin, n.Pos.y); zMin = Math.Min(zMin, n.Pos.z);
                xMax = Math.Max(xMax, n.Pos.x); yMax = Math.Max(yMax, n.Pos.y); zMax = Math.Max(zMax, n.Pos.z);
            }
        }

        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            foreach (Node n in Cell.NodeList)
            {
                float x, y, z;
                Label.Project(n.Pos.x, n.Pos.y, n.Pos.z, out x, out y, out z);
                left = Math.Min(left, x); right = Math.Max(right, x);
                bottom = Math.Min(bottom, y); top = Math.Max(top, y);
            }
        }
    }

    /// <summary>
    /// A triangular shell (or a wedge cell), drawn as Quads draws its faces.
    /// </summary>
    [Serializable]
    public class Pentahedral : Quads
    {
        public Pentahedral(Cell cell, bool byNodeColor, Color edgecolor, bool visible)
            : base(cell, byNodeColor, edgecolor, visible, ElementType.SHELL_ELEMENTS) { }

        public Pentahedral(Cell cell, Color color, Color edgecolor, bool visible)
            : base(cell, color, edgecolor, visible, ElementType.SHELL_ELEMENTS) { }
    }

    /// <summary>
    /// A triangle between three nodes: a piece of a section cut. Drawn in its colour, or in the
    /// nodes' NodeColor once they have one (a coloured section).
    /// </summary>
    [Serializable]
    public class TriangularFace : EntityStandard
    {
        public Node _n1, _n2, _n3;
        public List<Node> nodes;
        public int TriangulurFaceInEntityID;

        public TriangularFace(Node n1, Node n2, Node n3, Color color) : base(color, Color.Black)
        {
            _n1 = n1; _n2 = n2; _n3 = n3;
            nodes = new List<Node> { n1, n2, n3 };
            visible = true;
        }

        public TriangularFace(List<Node> three, Color color) : this(three[0], three[1], three[2], color) { }

        /// <summary>Two triangles are equal when they have the same three nodes (Node ==, by
        /// position) in any order, as a face cut from both elements beside it.</summary>
        public static bool operator ==(TriangularFace a, TriangularFace b)
        {
            if (ReferenceEquals(a, b)) return true;
            if (ReferenceEquals(a, null) || ReferenceEquals(b, null)) return false;
            return a.nodes.TrueForAll(n => b.nodes.Exists(m => m == n)) && b.nodes.TrueForAll(n => a.nodes.Exists(m => m == n));
        }

        public static bool operator !=(TriangularFace a, TriangularFace b) { return !(a == b); }
        public override bool Equals(object obj) { return base.Equals(obj); }
        public override int GetHashCode() { return base.GetHashCode(); }

        /// <summary>Distance from pt to the triangle's centre.</summary>
        public float Ptprecision(Point3D pt)
        {
            Point3D c = (_n1.PosOrigin + _n2.PosOrigin + _n3.PosOrigin) / 3;
            return Point3D.Distance(pt, c);
        }

        public override void Draw()
        {
            base.Draw();
            Vector n = Vector.GetNormal(_n1.PosOrigin, _n2.PosOrigin, _n3.PosOrigin);
            if (!n.IsZero()) n.Normalize();
            gl.Normal3f(n.x, n.y, n.z);
            foreach (Node node in nodes)
            {
                if (node.NodeColor.A != 0 && !selected) gl.Color4ub(node.NodeColor.R, node.NodeColor.G, node.NodeColor.B, 255);
                gl.Vertex3f(node.PosOrigin.x, node.PosOrigin.y, node.PosOrigin.z);
            }
        }

        public override void DrawEdges()
        {
            gl.Color3ub(Edgecolor.R, Edgecolor.G, Edgecolor.B);
            for (int i = 0; i < 3; i++)
            {
                Point3D a = nodes[i].PosOrigin, b = nodes[(i + 1) % 3].PosOrigin;
                gl.Vertex3f(a.x, a.y, a.z);
                gl.Vertex3f(b.x, b.y, b.z);
            }
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(GL.TRIANGLES);
            foreach (Node node in nodes) gl.Vertex3f(node.PosOrigin.x, node.PosOrigin.y, node.PosOrigin.z);
            gl.End();
        }

        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            foreach (Node n in nodes)
            {
                xMin = Math.Min(xMin, n.PosOrigin.x); yMin = Math.Min(yMin, n.PosOrigin.y); zMin = Math.Min(zMin, n.PosOrigin.z);
                xMax = Math.Max(xMax, n.PosOrigin.x); yMax = Math.Max(yMax, n.PosOrigin.y); zMax = Math.Max(zMax, n.PosOrigin.z);
            }
        }

        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            foreach (Node n in nodes)
            {
                float x, y, z;
                Label.Project(n.PosOrigin.x, n.PosOrigin.y, n.PosOrigin.z, out x, out y, out z);
                left = Math.Min(left, x); right = Math.Max(right, x);
                bottom = Math.Min(bottom, y); top = Math.Max(top, y);
            }
        }
    }
}
