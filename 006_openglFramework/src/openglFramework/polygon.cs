/*
 * Represents a flat face stored three ways: its points, a triangle list made by DivideFace, and
 * float copies of the points used for bounds, moves and export, plus their 2D screen projection.
 * The outline constructor keeps the outline as points and triangulates into a separate list; the
 * face constructor computes the normal and uses the triangle corners for both. Drawing and DXF
 * output walk the triangle list, with a shortcut for four points, while STL and IGES output read
 * only the first three stored points. The float arrays must be filled by InitialPoints before
 * bounds, moves or export, and BoundingRect projects before reading the 2D copies.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Drawing;
using Geometry;

namespace openglFramework
{
    [System.Serializable()]
    public class Polygon : EntityProfessional
    {
        /// <summary>
        /// Flat list read in consecutive triples, each triple one triangle.
        /// </summary>
        public List<Point3D> m_TriangeFace; // Vertices of all the triangles.
        public Vector normal; // The Normal of the polygon (unified by all vertices).
        /// <summary>
        /// One float[3] per point of PointList, filled by InitialPoints in list order.
        /// </summary>
        private float[][] vertices;// the coordinates of real vertices, type float[3]
        /// <summary>
        /// Screen x and y for each entry of vertices; empty until ProjectVerticesOnScreen runs.
        /// </summary>
        private float[][] vertices2D;
        /// <summary>
        /// Copy of the face's edges, set only by the Face constructor; Duplicate uses its presence
        /// to choose how to copy.
        /// </summary>
        private List<Edge> eList;

        public Polygon()
            : base()
        {
        }

        /// <summary>
        /// Both arrays are sized from the outline, so vertices holds outline points, not triangle
        /// corners.
        /// </summary>
        public Polygon(List<Point3D> pointList, Color color, Vector nml)
            : base(color)
        {
            int num = pointList.Count;
            vertices = new float[num][];
            vertices2D = new float[num][];
            PointList = pointList;
            normal = nml;

            InitialPoints();

            m_TriangeFace = new List<Point3D>();
            // The outline becomes a Face only to get its edges and to triangulate it.
            Face f = new Face(pointList);
            edgeList = f.EdgeList;
            DivideFace df = new DivideFace();
            df.Triangulate(f, ref m_TriangeFace);

        }

        public Polygon(Face face, Color color)
            : base(color)
        {
            // The normal is computed before it is read below and then scaled to unit length.
            face.GetNormalOfFace(ref face);
            edgeList = face.EdgeList;
            normal = face.Normal;
            normal.Normalize();
            m_TriangeFace = new List<Point3D>();
            eList = new List<Edge>();
            // Edges are copied into a new list, so later changes to the face's list do not reach
            // eList.
            foreach (Edge item in face.EdgeList)
            {
                eList.Add(item);
            }
            DivideFace df = new DivideFace();
            df.Triangulate(face, ref m_TriangeFace);
            // Arrays are sized after triangulation, since here the triangle corners, repeats
            // included, are the stored points.
            int num = m_TriangeFace.Count;
            vertices = new float[num][];
            vertices2D = new float[num][];
            PointList = m_TriangeFace;
            InitialPoints();
        }

        /// <summary>
        /// Leaves all lists and arrays null; Duplicate fills them straight after.
        /// </summary>
        public Polygon(Color color)
            : base(color)
        {
            ;
        }

        //**************
        // Other methods
        //**************

        // This method initials all the information for all the vertices.
        public void InitialPoints()
        {
            // Requires vertices to have at least PointList.Count slots; a shorter array throws on
            // the first extra point.
            int listLength = PointList.Count;
            IEnumerator<Point3D> e = PointList.GetEnumerator();
            int i = 0;
            while (e.MoveNext())
            {
                vertices[i] = new float[3];
                vertices[i][0] = (float)e.Current.x;
                vertices[i][1] = (float)e.Current.y;
                vertices[i][2] = (float)e.Current.z;
                i++;
            }
        }

        // Depend on the new values of all the vertices, compute the new
        // bounding box in the X, Y and Z axis.
        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            // Only widens the bounds passed in, so callers seed them and can sum several entities
            // into one box; no points leave them unchanged.
            foreach (float[] vertex in vertices)
            {
                if (vertex[0] < xMin)
                {
                    xMin = vertex[0];
                }
                if (vertex[0] > xMax)
                {
                    xMax = vertex[0];
                }
                if (vertex[1] < yMin)
                {
                    yMin = vertex[1];
                }
                if (vertex[1] > yMax)
                {
                    yMax = vertex[1];
                }
                if (vertex[2] < zMin)
                {
                    zMin = vertex[2];
                }
                if (vertex[2] > zMax)
                {
                    zMax = vertex[2];
                }
            }
        }

        //求2D包围框
        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            // Projection runs first so the 2D copies match the current camera and position.
            ProjectVerticesOnScreen();
            foreach (float[] vertex in vertices2D)
            {
                if (vertex[0] < left)
                {
                    left = vertex[0];
                }
                if (vertex[0] > right)
                {
                    right = vertex[0];
                }
                if (vertex[1] < bottom)
                {
                    bottom = vertex[1];
                }
                if (vertex[1] > top)
                {
                    top = vertex[1];
                }
            }
        }

        // Draw the polygon.
        public override void Draw()
        {
            // Issues no Begin or End of its own, unlike DrawForSelection, so the primitive mode
            // comes from the block the caller has open.
            base.Draw();

            OpenGL.gl.Normal3f(normal.x, normal.y, normal.z);
            float[] a = new float[3];
            // Four points are split into triangles 0-1-2 and 2-3-0, six vertices in all; any other
            // count uses the stored triangles.
            if (m_PointList.Count == 4)
            {
                a[0] = m_PointList[0].x;
                a[1] = m_PointList[0].y;
                a[2] = m_PointList[0].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[1].x;
                a[1] = m_PointList[1].y;
                a[2] = m_PointList[1].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[2].x;
                a[1] = m_PointList[2].y;
                a[2] = m_PointList[2].z;
                OpenGL.gl.Vertex3fv(a);

                a[0] = m_PointList[2].x;
                a[1] = m_PointList[2].y;
                a[2] = m_PointList[2].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[3].x;
                a[1] = m_PointList[3].y;
                a[2] = m_PointList[3].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[0].x;
                a[1] = m_PointList[0].y;
                a[2] = m_PointList[0].z;
                OpenGL.gl.Vertex3fv(a);
            }
            else
            {
                foreach (Point3D vertex in m_TriangeFace)
                {
                    a[0] = vertex.x;
                    a[1] = vertex.y;
                    a[2] = vertex.z;
                    OpenGL.gl.Vertex3fv(a);
                }
            }

        }

        public override void DrawEdges()
        {
            // Calls base.Draw, not base.DrawEdges, then emits two vertices per edge, suited to a
            // line-pair block opened by the caller.
            base.Draw();
            float[] v0 = new float[3], v1 = new float[3];

            foreach (Edge e in edgeList)
            {
                v0[0] = e.beginPoint.x;
                v0[1] = e.beginPoint.y;
                v0[2] = e.beginPoint.z;
                OpenGL.gl.Vertex3fv(v0);

                v1[0] = e.endPoint.x;
                v1[1] = e.endPoint.y;
                v1[2] = e.endPoint.z;

                OpenGL.gl.Vertex3fv(v1);
            }
        }

        // Draw the polygon with its index color.
        public override void DrawForSelection(Color indexMappedColor)
        {
            // Set the color of the polygon as its index value.
            OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);

            // Draw the polygon.

            if (m_PointList.Count == 4)
            {
                // Same four-point split as Draw, but inside its own GL_TRIANGLES block so
                // selection drawing stands alone.
                float[] a = new float[3];
                OpenGL.gl.Begin(OpenGL.gl.GL_TRIANGLES);
                a[0] = m_PointList[0].x;
                a[1] = m_PointList[0].y;
                a[2] = m_PointList[0].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[1].x;
                a[1] = m_PointList[1].y;
                a[2] = m_PointList[1].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[2].x;
                a[1] = m_PointList[2].y;
                a[2] = m_PointList[2].z;
                OpenGL.gl.Vertex3fv(a);

                a[0] = m_PointList[2].x;
                a[1] = m_PointList[2].y;
                a[2] = m_PointList[2].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[3].x;
                a[1] = m_PointList[3].y;
                a[2] = m_PointList[3].z;
                OpenGL.gl.Vertex3fv(a);
                a[0] = m_PointList[0].x;
                a[1] = m_PointList[0].y;
                a[2] = m_PointList[0].z;
                OpenGL.gl.Vertex3fv(a);
                OpenGL.gl.End();
            }
            else
            {
                float[] a = new float[3];
                OpenGL.gl.Begin(OpenGL.gl.GL_TRIANGLES);
                foreach (Point3D vertex in m_TriangeFace)
                {
                    a[0] = vertex.x;
                    a[1] = vertex.y;
                    a[2] = vertex.z;
                    OpenGL.gl.Vertex3fv(a);
                }
                OpenGL.gl.End();
            }
        }

        /// <summary>
        /// Emits the stored triangles only, with no normal, color or Begin/End.
        /// </summary>
        public override void DrawForShadow()
        {
            float[] a = new float[3];
            foreach (Point3D vertex in m_TriangeFace)
            {
                a[0] = vertex.x;
                a[1] = vertex.y;
                a[2] = vertex.z;
                OpenGL.gl.Vertex3fv(a);
            }
        }

        // Duplicate the polygon.
        public override EntityStandard Duplicate()
        {
            // An outline polygon is copied through the outline constructor and triangulated again.
            // A face polygon keeps its stored triangles. Neither copy shares point lists with this one.
            float[][] newVertices = new float[vertices.Length][];
            // Each float[3] is copied, so the duplicate can be moved without moving this polygon.
            int count = 0;
            List<Point3D> pl = new List<Point3D>();
            foreach (float[] vertex in vertices)
            {
                newVertices[count] = new float[3];
                vertex.CopyTo(newVertices[count], 0);
                count++;
                Point3D p = new Point3D();
                p.x = vertex[0];
                p.y = vertex[1];
                p.z = vertex[2];
                pl.Add(p);
            }
            if (eList != null)
            {
                // The face path skips re-triangulation: the stored points already are the triangle
                // corners. The edge list object is shared, eList is copied.
                Polygon copy = new Polygon(color);
                copy.vertices = newVertices;
                copy.vertices2D = new float[newVertices.Length][];
                copy.normal = normal;
                copy.m_TriangeFace = pl;
                copy.PointList = pl;
                copy.edgeList = edgeList;
                copy.eList = new List<Edge>(eList);
                return copy;
            }
            // The outline path rebuilds through the outline constructor, which triangulates again
            // from the copied points.
            EntityStandard item = new Polygon(pl, color, normal);
            return item;
        }

        public override igesEntity GetIgesEntity()
        {
            // Builds a ruled surface from the first three stored points only: one point, then an
            // edge from the second to the third.
            igesRuledSurface ruled = new igesRuledSurface(7);
               ruled.SetFirstPoint(vertices[0]);
               ruled.SetSecondEdge(vertices[1], vertices[2]);
               igesEntity ig = ruled;
               return ig;
        }

        // Move the polygon along the direction of Vector(dx, dy, dz)
        public override void Move(float dx, float dy, float dz)
        {
            // Translates the stored coordinates in place and replaces the drawn points. vertices2D
            // stays stale until the next projection.
            int i = 0;
            // Assumes m_PointList has at least as many entries as vertices; each entry is replaced
            // with a new point, not changed in place.
            foreach (float[] vertex in vertices)
            {
                //set new point position
                vertex[0] += dx;
                vertex[1] += dy;
                vertex[2] += dz;
                m_PointList[i] = new Point3D(vertex[0], vertex[1], vertex[2]);
                i++;
            }
            // When the triangle list is the point list itself, as the face constructor sets it,
            // the loop above already moved it and a second shift would double the offset.
            if (!ReferenceEquals(m_TriangeFace, m_PointList))
            {
                for (int j = 0; j < m_TriangeFace.Count; j++)
                {
                    Point3D p = m_TriangeFace[j];
                    m_TriangeFace[j] = new Point3D(p.x + dx, p.y + dy, p.z + dz);
                }
            }
        }

        public override void ProjectVerticesOnScreen()
        {
            int index = 0;
            foreach (float[] vertex in vertices)
            {
                // Only the screen x and y are kept; the depth value pz is dropped.
                Label.Project((float)vertex[0], (float)vertex[1], (float)vertex[2], out float px, out float py, out float pz);
                vertices2D[index] = new float[2] { (float)px, (float)py };
                index++;
            }
        }

        /// <summary>
        /// Scales to unit length first, so the normal ends with length equal to scale: scale 2
        /// gives length 2 whatever it was before.
        /// </summary>
        public override void ScaleNormal(float scale)
        {
            normal.Normalize();
            normal.x *= scale;
            normal.y *= scale;
            normal.z *= scale;
        }

        /// <summary>
        /// Writes one 50-byte binary STL facet: normal, three corners as 12 floats, then a 16-bit
        /// attribute. Only the first three stored points are used.
        /// </summary>
        public void WriteBinarySTL(BinaryWriter bw)
        {
            Vector nm = normal;
            nm.Normalize();
            bw.Write(nm.x);
            bw.Write(nm.y);
            bw.Write(nm.z);

            bw.Write(vertices[0][0]);
            bw.Write(vertices[0][1]);
            bw.Write(vertices[0][2]);

            bw.Write(vertices[1][0]);
            bw.Write(vertices[1][1]);
            bw.Write(vertices[1][2]);

            bw.Write(vertices[2][0]);
            bw.Write(vertices[2][1]);
            bw.Write(vertices[2][2]);

            // Each channel is cut to 5 bits: blue in bits 10 to 14, green in bits 5 to 9, red in
            // bits 0 to 4. White gives 31744 + 992 + 31 = 32767.
            Int16 buf2 = 0;
            buf2 = (Int16)((((int)color.B * 31 / 255) << 10) +
            (((int)color.G * 31 / 255) << 5) +
            ((int)color.R) * 31 / 255);
            bw.Write(buf2);


        }

        public override void WriteDXF(TextWriter fs)
        {
            // One 3DFACE per triple; integer division drops a trailing one or two points, so 7
            // points give 2 faces.
            for (int i = 0; i < m_TriangeFace.Count / 3; i++)
            {
                fs.WriteLine("  0");
                fs.WriteLine("3DFACE");
                fs.WriteLine("  8");
                // Every face is written to a fixed layer, group 8, with color number 4, group 62.
                fs.WriteLine("BRIDGEDESIGN");
                fs.WriteLine("  62");
                fs.WriteLine("   4");
                fs.WriteLine(" 10");
                fs.WriteLine(m_TriangeFace[3 * i].x);
                fs.WriteLine(" 20");
                fs.WriteLine(m_TriangeFace[3 * i].y);
                fs.WriteLine(" 30");
                fs.WriteLine(m_TriangeFace[3 * i].z);

                fs.WriteLine(" 11");
                fs.WriteLine(m_TriangeFace[3 * i + 1].x);
                fs.WriteLine(" 21");
                fs.WriteLine(m_TriangeFace[3 * i + 1].y);
                fs.WriteLine(" 31");
                fs.WriteLine(m_TriangeFace[3 * i + 1].z);

                fs.WriteLine(" 12");
                fs.WriteLine(m_TriangeFace[3 * i + 2].x);
                fs.WriteLine(" 22");
                fs.WriteLine(m_TriangeFace[3 * i + 2].y);
                fs.WriteLine(" 32");
                fs.WriteLine(m_TriangeFace[3 * i + 2].z);

                // The fourth corner repeats the third, the DXF form of a triangular 3DFACE.
                fs.WriteLine(" 13");
                fs.WriteLine(m_TriangeFace[3 * i + 2].x);
                fs.WriteLine(" 23");
                fs.WriteLine(m_TriangeFace[3 * i + 2].y);
                fs.WriteLine(" 33");
                fs.WriteLine(m_TriangeFace[3 * i + 2].z);
            }
        }

        /// <summary>
        /// Builds and returns a new polygon from one 3DFACE, using this object's color; this object
        /// is not changed.
        /// </summary>
        public Polygon ReadDXF(TextReader reader)
        {
            string st1 = "0", st2 = "0";
            float[] x = new float[4];
            float[] y = new float[4];
            float[] z = new float[4];

            // Groups may come in any order, but reading ends at the first 33, so that must be the
            // last corner value; missing corners stay at 0.
            do
            {
                GetLineCouple(reader, out st1, out st2);
                if (st1 == "10")
                {
                    x[0] = Convert.ToSingle(st2);
                }
                if (st1 == "20")
                {
                    y[0] = Convert.ToSingle(st2);
                }
                if (st1 == "30")
                {
                    z[0] = Convert.ToSingle(st2);
                }
                if (st1 == "11")
                {
                    x[1] = Convert.ToSingle(st2);
                }
                if (st1 == "21")
                {
                    y[1] = Convert.ToSingle(st2);
                }
                if (st1 == "31")
                {
                    z[1] = Convert.ToSingle(st2);
                }
                if (st1 == "12")
                {
                    x[2] = Convert.ToSingle(st2);
                }
                if (st1 == "22")
                {
                    y[2] = Convert.ToSingle(st2);
                }
                if (st1 == "32")
                {
                    z[2] = Convert.ToSingle(st2);
                }
                if (st1 == "13")
                {
                    x[3] = Convert.ToSingle(st2);
                }
                if (st1 == "23")
                {
                    y[3] = Convert.ToSingle(st2);
                }
                if (st1 == "33")
                {
                    z[3] = Convert.ToSingle(st2);
                }

            } while (st1 != "33");

            // All four corners go into the face, so a triangle read from DXF carries its third
            // corner twice.
            List<Point3D> pF = new List<Point3D>();
            for (int i = 0; i < 4; i++)
            {
                pF.Add(new Point3D(x[i], y[i], z[i]));
            }
            Face f = new Face(pF);

            Polygon pg = new Polygon(f, color);

            return pg;
        }

    }
}
