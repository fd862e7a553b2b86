using System;
using System.Collections.Generic;
using System.Drawing;
using Geometry;

namespace openglFramework
{
    /// <summary>
    /// The element kinds an entity is drawn for.
    /// </summary>
    public enum ElementType
    {
        THREE_DIM_ELEMENTS,
        SHELL_ELEMENTS,
        BEAM_ELEMENTS,
        ISO_BEAM_ELEMENTS,
        TRUSS_ELEMENTS
    }

    /// <summary>
    /// Beam internal forces, in the order of the BeamVector indexer (R, S, T forces, then
    /// moments), so a member converts to the BeamVector index it names. None colours no beam.
    /// </summary>
    public enum BeamForceType
    {
        R_FORCE,
        S_FORCE,
        T_FORCE,
        R_MOMENT,
        S_MOMENT,
        T_MOMENT,
        None
    }

    /// <summary>
    /// A named group of elements (a series); the lists hold the elements added under its key.
    /// </summary>
    [Serializable]
    public class Series
    {
        public string SeriesName;
        public List<Cell> CellList = new List<Cell>();
        public List<Shell> ShellList = new List<Shell>();
        public List<Beam> BeamList = new List<Beam>();
        public List<Truss> TrussList = new List<Truss>();

        public Series(string name)
        {
            SeriesName = name;
        }
    }

    /// <summary>
    /// A solid element: its nodes (8 for a brick with 0-3 the bottom face and 4-7 the top, 6 for
    /// a wedge, 4 for a tetrahedron), colour and centre, and the cuts that section results need.
    /// </summary>
    [Serializable]
    public class Cell
    {
        public List<Node> NodeList = new List<Node>();
        public int CellID;
        /// <summary>Key of the cell's entity in the control's entities.</summary>
        public int CellInEntitiesID;
        public Color cellColor = Color.Gray;
        public Point3D CentreOriginPos = new Point3D();
        public Point3D CentreUpdatePos = new Point3D();
        /// <summary>Gauss points per step.</summary>
        public List<List<GaussPoint>> GaussPointList = new List<List<GaussPoint>>();
        public bool IsInsect;

        static readonly int[,] BrickEdges = { { 0, 1 }, { 1, 2 }, { 2, 3 }, { 3, 0 }, { 4, 5 }, { 5, 6 }, { 6, 7 }, { 7, 4 }, { 0, 4 }, { 1, 5 }, { 2, 6 }, { 3, 7 } };
        static readonly int[,] WedgeEdges = { { 0, 1 }, { 1, 2 }, { 2, 0 }, { 3, 4 }, { 4, 5 }, { 5, 3 }, { 0, 3 }, { 1, 4 }, { 2, 5 } };
        static readonly int[,] TetEdges = { { 0, 1 }, { 1, 2 }, { 2, 0 }, { 0, 3 }, { 1, 3 }, { 2, 3 } };
        static readonly int[,] QuadEdges = { { 0, 1 }, { 1, 2 }, { 2, 3 }, { 3, 0 } };
        static readonly int[,] TriEdges = { { 0, 1 }, { 1, 2 }, { 2, 0 } };
        static readonly int[][] BrickFaces = { new[] { 0, 1, 2, 3 }, new[] { 4, 5, 6, 7 }, new[] { 0, 1, 5, 4 }, new[] { 1, 2, 6, 5 }, new[] { 2, 3, 7, 6 }, new[] { 3, 0, 4, 7 } };
        static readonly int[][] WedgeFaces = { new[] { 0, 1, 2 }, new[] { 3, 4, 5 }, new[] { 0, 1, 4, 3 }, new[] { 1, 2, 5, 4 }, new[] { 2, 0, 3, 5 } };
        static readonly int[][] TetFaces = { new[] { 0, 1, 2 }, new[] { 0, 1, 3 }, new[] { 1, 2, 3 }, new[] { 2, 0, 3 } };

        /// <summary>Corner count: the first 8, 6, 4 or 3 nodes are the corners.</summary>
        int Corners
        {
            get { int n = NodeList.Count; return n >= 8 ? 8 : n >= 6 ? 6 : n >= 4 ? 4 : 3; }
        }

        internal int[,] Edges
        {
            get
            {
                if (this is Shell) return Corners >= 4 ? QuadEdges : TriEdges;
                return Corners == 8 ? BrickEdges : Corners == 6 ? WedgeEdges : TetEdges;
            }
        }

        /// <summary>The faces as lists of node indexes, outward or inward alike.</summary>
        public int[][] Faces
        {
            get
            {
                if (this is Shell) return Corners >= 4 ? new[] { new[] { 0, 1, 2, 3 } } : new[] { new[] { 0, 1, 2 } };
                return Corners == 8 ? BrickFaces : Corners == 6 ? WedgeFaces : TetFaces;
            }
        }

        static Point3D Mean(IEnumerable<Point3D> pts)
        {
            float x = 0, y = 0, z = 0; int n = 0;
            foreach (Point3D p in pts) { x += p.x; y += p.y; z += p.z; n++; }
            return n == 0 ? new Point3D() : new Point3D(x / n, y / n, z / n);
        }

        IEnumerable<Point3D> CornerPts(bool origin)
        {
            for (int i = 0; i < Corners && i < NodeList.Count; i++) yield return origin ? NodeList[i].PosOrigin : NodeList[i].Pos;
        }

        /// <summary>Sets both centres from the corner nodes.</summary>
        public void GetCentrePoint()
        {
            CentreOriginPos = Mean(CornerPts(true));
            CentreUpdatePos = Mean(CornerPts(false));
        }

        /// <summary>Centre of the deformed shape, where the cell's ID label stands.</summary>
        public void GetShapeModleCellIDPos()
        {
            CentreUpdatePos = Mean(CornerPts(false));
        }

        public float PtAndCenterPtDis(Point3D pt)
        {
            return Point3D.Distance(pt, CentreOriginPos);
        }

        /// <summary>True when the two cells share a node.</summary>
        public bool IsAdjacentcell(Cell other)
        {
            if (other == null || ReferenceEquals(other, this)) return false;
            foreach (Node a in NodeList)
                foreach (Node b in other.NodeList)
                    if (!ReferenceEquals(a, null) && !ReferenceEquals(b, null) && a.NodeID == b.NodeID) return true;
            return false;
        }

        /// <summary>True when pt lies inside the cell (or on its boundary): on the centre's side of
        /// every face plane.</summary>
        public bool IsincludePt(Point3D pt)
        {
            Point3D c = Mean(CornerPts(true));
            float size = 0;
            foreach (Point3D p in CornerPts(true)) size = Math.Max(size, Point3D.Distance(p, c));
            float eps = 1e-4f * Math.Max(size, 1e-3f);
            foreach (int[] f in Faces)
            {
                Point3D p0 = NodeList[f[0]].PosOrigin;
                Vector n = Vector.GetNormal(p0, NodeList[f[1]].PosOrigin, NodeList[f[2]].PosOrigin);
                if (n.IsZero()) continue;
                n.Normalize();
                float sc = Vector.Dot(n, new Vector(p0, c));
                float sp = Vector.Dot(n, new Vector(p0, pt));
                if (sc > 0 ? sp < -eps : sp > eps) return false;
            }
            return true;
        }

        static float Side(Point3D p, Point3D origin, Vector n)
        {
            return Vector.Dot(n, new Vector(origin, p));
        }

        /// <summary>True when the plane passes between the cell's corners.</summary>
        public bool IsCellIntersectofPlane(Face pl)
        {
            bool pos = false, neg = false;
            foreach (Point3D p in CornerPts(true))
            {
                float s = Side(p, pl.OrignPt, pl.Normal);
                if (s >= 0) pos = true;
                if (s <= 0) neg = true;
            }
            return pos && neg;
        }

        /// <summary>True when the rectangle's plane cuts the cell inside the rectangle: the cut's
        /// centre lies in it, so the cut counts in one of the regions that tile a section, and in
        /// none that only touches it.</summary>
        public bool IsCellIntersectofRecPlane(Rectangular rect)
        {
            List<Node> cut;
            if (!Cut(rect.OrignPt, rect.Normal, out cut)) return false;
            Point3D c = Mean(cut.ConvertAll(n => n.PosOrigin));
            // A centre on the edge that two regions share goes to one of them: it is moved a hair
            // along a fixed slant.
            return rect.Contains(c + 1e-3f * Point3D.Distance(c, cut[0].PosOrigin) * new Vector(1, 0.31f, 0.17f));
        }

        /// <summary>The points where the plane cuts the cell's edges, as nodes that carry the
        /// stresses interpolated along each edge, in order around the cut.</summary>
        public bool PlaneinsertofCell(Face plane, out List<Node> nodes)
        {
            return Cut(plane.OrignPt, plane.Normal, out nodes);
        }

        public bool RecFaceinsertofCell(Rectangular rect, out List<Node> nodes)
        {
            return Cut(rect.OrignPt, rect.Normal, out nodes);
        }

        bool Cut(Point3D origin, Vector normal, out List<Node> nodes)
        {
            nodes = new List<Node>();
            Vector n = new Vector(normal.x, normal.y, normal.z);
            n.Normalize();
            int[,] e = Edges;
            for (int i = 0; i < e.GetLength(0); i++)
            {
                Node a = NodeList[e[i, 0]], b = NodeList[e[i, 1]];
                float da = Side(a.PosOrigin, origin, n), db = Side(b.PosOrigin, origin, n);
                if ((da > 0 && db > 0) || (da < 0 && db < 0) || (da == 0 && db == 0)) continue;
                float t = da / (da - db);
                Node cut = Interpolate(a, b, t);
                bool dup = false;
                foreach (Node m in nodes) if (Point3D.Distance(m.PosOrigin, cut.PosOrigin) < 1e-6f) dup = true;
                if (!dup) nodes.Add(cut);
            }
            if (nodes.Count < 2) return false;
            // Order the cut points by angle about their centre in the plane.
            Point3D c = Mean(nodes.ConvertAll(m => m.PosOrigin));
            Vector u = new Vector(c, nodes[0].PosOrigin);
            u.Normalize();
            Vector v = Vector.Cross(n, u);
            nodes.Sort((p, q) => Angle(p.PosOrigin, c, u, v).CompareTo(Angle(q.PosOrigin, c, u, v)));
            return true;
        }

        static double Angle(Point3D p, Point3D c, Vector u, Vector v)
        {
            Vector d = new Vector(c, p);
            return Math.Atan2(Vector.Dot(d, v), Vector.Dot(d, u));
        }

        /// <summary>A node at a + t(b - a) with every stress step of both ends interpolated.</summary>
        internal static Node Interpolate(Node a, Node b, float t)
        {
            Point3D p = a.PosOrigin + t * (b.PosOrigin - a.PosOrigin);
            Node n = new Node(p, -1);
            n.Pos = a.Pos + t * (b.Pos - a.Pos);
            foreach (int k in a.Stresses.Keys)
                if (b.Stresses.ContainsKey(k)) n.Stresses[k] = (1 - t) * a.Stresses[k] + t * b.Stresses[k];
            foreach (int k in a.FStresses.Keys)
                if (b.FStresses.ContainsKey(k)) n.FStresses[k] = (1 - t) * a.FStresses[k] + t * b.FStresses[k];
            foreach (int k in a.Dises.Keys)
                if (b.Dises.ContainsKey(k)) n.Dises[k] = (1 - t) * a.Dises[k] + t * b.Dises[k];
            return n;
        }
    }

    /// <summary>
    /// A shell element (3 or 4 nodes); drawn and cut like a flat cell.
    /// </summary>
    [Serializable]
    public class Shell : Cell
    {
        public SHELLTPE shelltype = SHELLTPE.FOUR;

        public void GetCenterUpdatept()
        {
            GetShapeModleCellIDPos();
        }
    }

    /// <summary>
    /// A beam element between two nodes, oriented by a reference node.
    /// </summary>
    [Serializable]
    public class Beam
    {
        public Node BeginNode, EndNode, ReferNode;
        public int BeamID;
        public int BeamInEntitiesID;
        /// <summary>0 for an ordinary beam; any other value draws it as an ISO beam.</summary>
        public int BeamElemtpye;
        public Color beamColor = Color.Blue;
        public Point3D CentreOriginPos = new Point3D();
        public Point3D CentreUpadatePos = new Point3D();
        /// <summary>Section sizes: widths W (top) and Wb (bottom) and Height.</summary>
        public float W, Wb, Height;
        float x = float.NaN, xb = float.NaN, y = float.NaN;
        /// <summary>Distances from the left end of the top (X) and bottom (Xb) edges to the axis,
        /// and from the bottom to the axis (Y); unset, the section is centred on the axis.</summary>
        public float X { get { return float.IsNaN(x) ? W / 2 : x; } set { x = value; } }
        public float Xb { get { return float.IsNaN(xb) ? Wb / 2 : xb; } set { xb = value; } }
        public float Y { get { return float.IsNaN(y) ? Height / 2 : y; } set { y = value; } }
        public double S, R_INERTIA, S_INERTIA, T_INERTIA;

        public Beam() { }

        public Beam(Node begin, Node end, Node refer, int id)
        {
            BeginNode = begin; EndNode = end; ReferNode = refer; BeamID = id;
        }

        public void GetCentreUpadatePos()
        {
            CentreUpadatePos = (BeginNode.Pos + EndNode.Pos) / 2;
        }

        /// <summary>Distance from pt to the beam's axis; aimline receives the axis.</summary>
        public float Point3DToLIneDistance(Point3D pt, Line aimline)
        {
            return Point3D.Distance(pt, aimline._startPoint, aimline._endPoint);
        }
    }

    /// <summary>
    /// A truss (cable or rod) element between two nodes.
    /// </summary>
    [Serializable]
    public class Truss
    {
        public Node BeginNode, EndNode;
        public int TrussID;
        public int TrussInEntitiesID;
        public Color TrussColor = Color.Green;
        /// <summary>Drawn width; 0.005 or less draws a line.</summary>
        public float width = 0.005f;
        /// <summary>Marks a member that is left out of the display.</summary>
        public bool IsGJ;
        public Point3D CenterOriginalPt = new Point3D();
        public Point3D CenterUpdataPt = new Point3D();

        public void GetCentreUpdatePos()
        {
            CenterUpdataPt = (BeginNode.Pos + EndNode.Pos) / 2;
        }
    }

    /// <summary>
    /// A section rectangle: centre OrignPt, axes Xaxis (Length) and Yaxis (Height), normal
    /// Normal, and the corner nodes _n1.._n4 counter-clockwise from (-X, -Y).
    /// </summary>
    [Serializable]
    public class Rectangular
    {
        public Point3D OrignPt = new Point3D();
        public Vector Xaxis, Yaxis, Normal;
        public double Height, Length;
        public Node _n1, _n2, _n3, _n4;

        public Rectangular() { }

        public Rectangular(Point3D pt, Vector xDir, Vector nDir, double height, double length)
        {
            OrignPt = pt; Height = height; Length = length;
            Normal = new Vector(nDir.x, nDir.y, nDir.z); Normal.Normalize();
            Xaxis = new Vector(xDir.x, xDir.y, xDir.z); Xaxis.Normalize();
            Yaxis = Vector.Cross(Normal, Xaxis); Yaxis.Normalize();
            float hx = (float)length / 2, hy = (float)height / 2;
            _n1 = new Node(pt + (-hx) * Xaxis + (-hy) * Yaxis, 1);
            _n2 = new Node(pt + hx * Xaxis + (-hy) * Yaxis, 2);
            _n3 = new Node(pt + hx * Xaxis + hy * Yaxis, 3);
            _n4 = new Node(pt + (-hx) * Xaxis + hy * Yaxis, 4);
        }

        /// <summary>True when p projects inside the rectangle.</summary>
        public bool Contains(Point3D p)
        {
            Vector d = new Vector(OrignPt, p);
            return Math.Abs(Vector.Dot(d, Xaxis)) <= Length / 2 + 1e-6 && Math.Abs(Vector.Dot(d, Yaxis)) <= Height / 2 + 1e-6;
        }
    }
}
