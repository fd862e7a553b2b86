using System;
using System.Drawing;
using System.IO;
using Geometry;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// A straight segment: a DXF LINE, or a beam/truss element drawn as a line between its nodes.
    /// Lines made from nodes without a colour take each end's NodeColor (result colouring).
    /// </summary>
    [Serializable]
    public class Line : EntityProfessional
    {
        public Point3D _startPoint;
        public Point3D _endPoint;
        /// <summary>Direction from the start to the end (not normalised).</summary>
        public Vector normal;
        public int LineID;
        public Node Begiannode, Endnode, Refernode;
        public float width = 2;
        /// <summary>True: the ends follow the nodes' current (deformed) positions.</summary>
        bool updated = true;
        /// <summary>True: each end is drawn in its node's NodeColor.</summary>
        bool byNodeColor;

        public Point3D StartPoint { get { return _startPoint; } }
        public Point3D EndPoint { get { return _endPoint; } }

        /// <summary>The two ends as float triples (for the line kinds that draw from them).</summary>
        protected float[][] vertices;

        public Line() { }

        public Line(float[] p1, float[] p2, Color color, bool visible)
            : this(new Point3D(p1[0], p1[1], p1[2]), new Point3D(p2[0], p2[1], p2[2]))
        {
            this.color = color;
            this.visible = visible;
        }

        public Line(Point3D start, Point3D end)
        {
            _startPoint = start;
            _endPoint = end;
            normal = new Vector(start, end);
            vertices = new[] { V(start), V(end) };
            visible = true;
        }

        public Line(Node begin, Node end) : this(begin.PosOrigin, end.PosOrigin)
        {
            Begiannode = begin;
            Endnode = end;
        }

        public Line(Point3D start, Point3D end, Color color) : this(start, end)
        {
            this.color = color;
        }

        public Line(int id, Point3D start, Point3D end, Color color, ElementType type) : this(start, end)
        {
            LineID = id;
            this.color = color;
            ElemType = type;
        }

        public Line(int id, Node begin, Node end, bool visible, ElementType type)
            : this(id, begin, end, null, visible, Color.Empty, type)
        {
            byNodeColor = true;
        }

        public Line(int id, Node begin, Node end, Node refer, bool visible, ElementType type)
            : this(id, begin, end, refer, visible, Color.Empty, type)
        {
            byNodeColor = true;
        }

        public Line(int id, Node begin, Node end, Node refer, bool visible, Color color, ElementType type)
        {
            LineID = id;
            Begiannode = begin;
            Endnode = end;
            Refernode = refer;
            this.visible = visible;
            this.color = color;
            ElemType = type;
            Update();
        }

        /// <summary>updated false keeps the ends at the nodes' original positions.</summary>
        public Line(int id, Node begin, Node end, Color color, bool visible, bool updated, ElementType type)
        {
            LineID = id;
            Begiannode = begin;
            Endnode = end;
            this.visible = visible;
            this.color = color;
            this.updated = updated;
            ElemType = type;
            Update();
        }

        /// <summary>Reads one LINE entity: groups 10/20/30 are the start, 11/21/31 the end.</summary>
        public Line(TextReader reader, Color color, bool visible) : base(color)
        {
            string code, data;
            float[] v = new float[6];
            do
            {
                GetLineCouple(reader, out code, out data);
                int k = Array.IndexOf(new[] { "10", "20", "30", "11", "21", "31" }, code);
                if (k >= 0) v[k] = (float)Convert.ToDouble(data);
            } while (code != "31" && code != null);
            _startPoint = new Point3D(v[0], v[1], v[2]);
            _endPoint = new Point3D(v[3], v[4], v[5]);
            normal = new Vector(_startPoint, _endPoint);
            this.visible = visible;
        }

        void Update()
        {
            _startPoint = updated ? Begiannode.Pos : Begiannode.PosOrigin;
            _endPoint = updated ? Endnode.Pos : Endnode.PosOrigin;
            normal = new Vector(_startPoint, _endPoint);
        }

        public float Getlength()
        {
            return Point3D.Distance(_startPoint, _endPoint);
        }

        static float[] V(Point3D p) { return new float[] { p.x, p.y, p.z }; }

        public override void Draw()
        {
            base.Draw();
            gl.LineWidth(width);
            gl.Begin(GL.LINES);
            if (byNodeColor && !selected) gl.Color4ub(Begiannode.NodeColor.R, Begiannode.NodeColor.G, Begiannode.NodeColor.B, 255);
            gl.Vertex3fv(V(_startPoint));
            if (byNodeColor && !selected) gl.Color4ub(Endnode.NodeColor.R, Endnode.NodeColor.G, Endnode.NodeColor.B, 255);
            gl.Vertex3fv(V(_endPoint));
            gl.End();
            gl.LineWidth(1);
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.LineWidth(Math.Max(width, 5));
            gl.Begin(GL.LINES);
            gl.Vertex3fv(V(_startPoint));
            gl.Vertex3fv(V(_endPoint));
            gl.End();
            gl.LineWidth(1);
        }

        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            foreach (Point3D p in new[] { _startPoint, _endPoint })
            {
                xMin = Math.Min(xMin, p.x); yMin = Math.Min(yMin, p.y); zMin = Math.Min(zMin, p.z);
                xMax = Math.Max(xMax, p.x); yMax = Math.Max(yMax, p.y); zMax = Math.Max(zMax, p.z);
            }
        }

        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            foreach (Point3D p in new[] { _startPoint, _endPoint })
            {
                float x, y, z;
                Label.Project(p.x, p.y, p.z, out x, out y, out z);
                left = Math.Min(left, x); right = Math.Max(right, x);
                bottom = Math.Min(bottom, y); top = Math.Max(top, y);
            }
        }

        public override void Move(float dx, float dy, float dz)
        {
            Vector d = new Vector(dx, dy, dz);
            _startPoint = _startPoint + d;
            _endPoint = _endPoint + d;
        }

        public override void WriteDXF(TextWriter fs)
        {
            fs.WriteLine("  0");
            fs.WriteLine("LINE");
            fs.WriteLine("  8");
            fs.WriteLine("0");
            string[] codes = { " 10", " 20", " 30", " 11", " 21", " 31" };
            float[] v = { _startPoint.x, _startPoint.y, _startPoint.z, _endPoint.x, _endPoint.y, _endPoint.z };
            for (int i = 0; i < 6; i++)
            {
                fs.WriteLine(codes[i]);
                fs.WriteLine(v[i].ToString(System.Globalization.CultureInfo.InvariantCulture));
            }
        }
    }
}
