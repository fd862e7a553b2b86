/*
 * Turns a planar face into an entity that can be drawn, picked, bounded, moved and exported. Both
 * point constructors triangulate the outline with DivideFace into m_TriangeFace and copy PointList
 * into the vertices float arrays through InitialPoints. The Face constructor also makes those
 * triangle corners the PointList. The draw, selection and shadow passes send these corners to
 * OpenGL, while BoundingBox and BoundingRect read the float copies, the latter after projecting
 * them to the screen. Move keeps the float copies, PointList and triangles in step. Export writes
 * an STL facet, DXF 3DFACE records or an IGES entity, and ReadDXF builds a new polygon from one
 * 3DFACE.
 */
using System;
using System.IO;
using System.Drawing;
using System.Collections.Generic;
using OpenGL;
using Geometry;

namespace openglFramework
{
	[Serializable]
	public class Polygon : EntityProfessional
	{
        /// <summary>
        /// Same value as OpenGL's GL_TRIANGLES enum, passed to gl.Begin in DrawForSelection.
        /// </summary>
        private const int GL_TRIANGLES = 4;

        // all the tirangle surfaces in this polygon
        public List<Point3D> m_TriangeFace;

		/// <summary>
		/// A single normal for the whole face, sent once before all vertices in Draw and written as
		/// the STL facet normal.
		/// </summary>
		public Vector normal;
		/// <summary>
		/// Float copies of PointList in the same order, filled by InitialPoints; Move, BoundingBox,
		/// Duplicate and the exporters read these rather than the Point3D list.
		/// </summary>
		private float[][] vertices;
		private float[][] vertices2D ;  // only for bounding box calculation

        /// <summary>
        /// Set only by the Face constructor, and Duplicate relies on that: non-null means the
        /// vertices are already triangle corners.
        /// </summary>
        private List<Edge> eList;
		public Polygon():base()
		{
		}

        /// <summary>
        /// Here vertices keep the outline corners while m_TriangeFace holds the triangulated
        /// corners, so their counts can differ; eList stays null, which makes Duplicate triangulate
        /// again.
        /// </summary>
        public Polygon(List<Point3D> pointList, Color color, Vector nml)
            : base(color)
        {
            // Both arrays are sized before InitialPoints, which fills vertices by index and would
            // overrun a shorter array.
            int i = pointList.Count;
            vertices = new float[i][];
            vertices2D = new float[i][];

            this.PointList = pointList;
            this.normal = nml;

            this.InitialPoints();

            m_TriangeFace = new List<Point3D>();

            Face face = new Face(pointList);
            edgeList = face.EdgeList;
            DivideFace df = new DivideFace();
            df.Triangulate(face, ref m_TriangeFace);
        }

        /// <summary>
        /// Here the triangle corners, not the outline, become PointList and vertices, so
        /// vertices.Length equals m_TriangeFace.Count.
        /// </summary>
        public Polygon(Face face, Color color) 
            : base(color)
        {
            // The normal has to be computed on the face before face.Normal is read two lines
            // below.
            face.GetNormalOfFace(ref face);
            edgeList = face.EdgeList;
            normal = face.Normal;
            normal.Normalize();

            m_TriangeFace = new List<Point3D>();
            eList = new List<Edge>();
            foreach (Edge edge in face.EdgeList)
            {
                eList.Add(edge);
            }
            DivideFace df = new DivideFace();
            df.Triangulate(face, ref m_TriangeFace);

            // The arrays are sized after triangulating because their length comes from the
            // triangle list.
            int i = m_TriangeFace.Count;
            vertices = new float[i][];
            vertices2D = new float[i][];
            this.PointList = m_TriangeFace;

            this.InitialPoints();
        }

		/// <summary>
		/// Leaves every array and list unset; Duplicate uses it and then assigns each field itself.
		/// </summary>
		public Polygon(Color color):base(color)
		{
		}

		/// <summary>
		/// Needs vertices to have at least PointList.Count slots; each slot gets a fresh
		/// three-float array, so later edits to vertices do not touch the Point3D objects.
		/// </summary>
		public void InitialPoints()
		{
			int count = this.PointList.Count;

			IEnumerator<Point3D> points = this.PointList.GetEnumerator();

            int i = 0;
            while (points.MoveNext())
            {
                vertices[i] = new float[3];
                vertices[i][0] = points.Current.x;
                vertices[i][1] = points.Current.y;
                vertices[i][2] = points.Current.z;
                i++;
            }
		}


		/// <summary>
		/// Only widens the bounds passed in, never resets them, so a caller seeds them and can
		/// collect several entities; with xMin=xMax=0 and vertex x values 2 and 5 the result is 0
		/// to 5.
		/// </summary>
		public override void BoundingBox (ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
		{
            foreach (float[] vertex in vertices)
			{
                if (vertex[0] < xMin)
					xMin = vertex[0];
				
                if (vertex[0] > xMax)
					xMax = vertex[0];
				
                if (vertex[1] < yMin)
					yMin = vertex[1];
				
                if (vertex[1] > yMax)
					yMax = vertex[1];

                if (vertex[2] < zMin)
					zMin = vertex[2];
				
                if (vertex[2] > zMax)
					zMax = vertex[2];
			}
		}


		public override void BoundingRect (ref float left, ref float bottom, ref float right, ref float top )
		{
			// Projects first so vertices2D matches the current view; only screen x and y feed the
			// rectangle.
			this.ProjectVerticesOnScreen();
            foreach (float[] vertex in vertices2D)
			{
                if (vertex[0] < left)
					left = vertex[0];
				
                if (vertex[0] > right)
					right = vertex[0];
				
                if (vertex[1] < bottom)
					bottom = vertex[1];

                if (vertex[1] > top)
					top = vertex[1];

            }
		}
		
		public override void Draw ()
		{
			base.Draw();

			gl.Normal3f(this.normal.x, this.normal.y, this.normal.z);

			// One buffer serves every vertex because gl.Vertex3fv reads its three values during
			// the call.
			float[] temp = new float[]{ 0, 0, 0 };

            // Exactly six triangle corners are sent in stored order in the entity color; every
            // other count draws m_TriangeFace.
            if (this.m_TriangeFace.Count == 6 )
            {
                gl.Color3ub(this.color.R, this.color.G, this.color.B);
 
                temp[0] = m_TriangeFace[0].x;
                temp[1] = m_TriangeFace[0].y;
                temp[2] = m_TriangeFace[0].z;
                gl.Vertex3fv(temp);
                temp[0] = m_TriangeFace[1].x;
                temp[1] = m_TriangeFace[1].y;
                temp[2] = m_TriangeFace[1].z;
                gl.Vertex3fv(temp);
                temp[0] = m_TriangeFace[2].x;
                temp[1] = m_TriangeFace[2].y;
                temp[2] = m_TriangeFace[2].z;
                gl.Vertex3fv(temp);
                temp[0] = m_TriangeFace[3].x;
                temp[1] = m_TriangeFace[3].y;
                temp[2] = m_TriangeFace[3].z;
                gl.Vertex3fv(temp);
                temp[0] = m_TriangeFace[4].x;
                temp[1] = m_TriangeFace[4].y;
                temp[2] = m_TriangeFace[4].z;
                gl.Vertex3fv(temp);
                temp[0] = m_TriangeFace[5].x;
                temp[1] = m_TriangeFace[5].y;
                temp[2] = m_TriangeFace[5].z;
                gl.Vertex3fv(temp);
            }
            else
            {
                // This branch sets no color, so the current OpenGL color applies to these corners.
                foreach (Point3D pt in m_TriangeFace)
                {
                    temp[0] = pt.x;
                    temp[1] = pt.y;
                    temp[2] = pt.z;
                    gl.Vertex3fv(temp);
                }
            }	
		}

        /// <summary>
        /// Uses the Face's edgeList, whose coordinates Move leaves unchanged; each edge sends its
        /// two endpoints one after another, so a line primitive gets one segment per edge.
        /// </summary>
        public override void DrawEdges()
        {
            base.Draw();
            
            float[] beginPoint = new float[3];
            float[] endPoint = new float[3];

            foreach(Edge edge in edgeList)
            {
                beginPoint[0] = edge.beginPoint.x;
                beginPoint[1] = edge.beginPoint.y;
                beginPoint[2] = edge.beginPoint.z;
                gl.Vertex3fv(beginPoint);

                endPoint[0] = edge.endPoint.x;
                endPoint[1] = edge.endPoint.y;
                endPoint[2] = edge.endPoint.z;
                gl.Vertex3fv(endPoint);
            }
        }

		public override void DrawForSelection(System.Drawing.Color indexMappedColor)
		{
			// Every vertex gets the same index-mapped color, so a pixel read back from this pass
			// identifies the entity.
			gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);

            // Four points are drawn as two triangles, corners 0,1,2 and 2,3,0, which share the 0
            // to 2 diagonal.
            if (this.m_PointList.Count == 4)
            {
                float[] temp = new float[] { 0, 0, 0 };

                gl.Begin(GL_TRIANGLES);

                temp[0] = m_PointList[0].x;
                temp[1] = m_PointList[0].y;
                temp[2] = m_PointList[0].z;
                gl.Vertex3fv(temp);

                temp[0] = m_PointList[1].x;
                temp[1] = m_PointList[1].y;
                temp[2] = m_PointList[1].z;
                gl.Vertex3fv(temp);

                temp[0] = m_PointList[2].x;
                temp[1] = m_PointList[2].y;
                temp[2] = m_PointList[2].z;
                gl.Vertex3fv(temp);

                temp[0] = m_PointList[2].x;
                temp[1] = m_PointList[2].y;
                temp[2] = m_PointList[2].z;
                gl.Vertex3fv(temp);

                temp[0] = m_PointList[3].x;
                temp[1] = m_PointList[3].y;
                temp[2] = m_PointList[3].z;
                gl.Vertex3fv(temp);

                temp[0] = m_PointList[0].x;
                temp[1] = m_PointList[0].y;
                temp[2] = m_PointList[0].z;
                gl.Vertex3fv(temp);

                gl.End();
            }
            else
            {
                float[] temp = new float[] { 0, 0, 0 };

                gl.Begin(GL_TRIANGLES);
                foreach (Point3D pt in this.m_TriangeFace)
                {
                    temp[0] = pt.x;
                    temp[1] = pt.y;
                    temp[2] = pt.z;
                    gl.Vertex3fv(temp);
                }
                gl.End();
            }	
		}
		
		/// <summary>
		/// Sends geometry only, with no color or normal.
		/// </summary>
		public override void DrawForShadow ()
		{
			float[] temp = new float[]{ 0, 0, 0 };
            foreach (Point3D pt in this.m_TriangeFace)
            {
                temp[0] = pt.x;
                temp[1] = pt.y;
                temp[2] = pt.z;
                gl.Vertex3fv(temp);
            }		
		}


		/// <summary>
		/// The copy is rebuilt from the vertex floats, so it carries any Move offsets; an outline
		/// is triangulated again from them.
		/// </summary>
		public override EntityStandard  Duplicate ()
		{
			// The floats are copied, so moving the copy later does not shift this polygon.
			float[][] newVertices = new float[vertices.Length][];
			int j = 0;
            List<Point3D> pointList = new List<Point3D>();

            foreach (float[] vertex in vertices)
			{
				newVertices[j] = new float[3];
				vertex.CopyTo(newVertices[j], 0);
				j++;

                Point3D point = new Point3D();
                point.x = vertex[0];
                point.y = vertex[1];
                point.z = vertex[2];
                pointList.Add(point);
			}

            // A non-null eList means the vertices already are triangle corners, so they are reused
            // as both PointList and m_TriangeFace without triangulating again.
            if (eList != null)
            {
                Polygon copy = new Polygon(this.color);
                copy.normal = this.normal;
                copy.vertices = newVertices;
                copy.vertices2D = new float[newVertices.Length][];
                copy.m_TriangeFace = pointList;
                copy.PointList = pointList;
                // edgeList is shared by reference; eList is a new list but holds the same Edge
                // objects.
                copy.edgeList = this.edgeList;
                copy.eList = new List<Edge>(this.eList);
                return copy;
            }
			
            // Otherwise the vertices are an outline, and this constructor triangulates it afresh.
            EntityStandard polygon = new Polygon(pointList, this.color, this.normal);
			return polygon;
		}

		
		public override igesEntity GetIgesEntity ()
		{
			// Reads only vertices 0, 1 and 2, so at least three vertices are required.
			igesEntity iEntity = new igesRuledSurface(7);
            ((igesRuledSurface)iEntity).SetFirstPoint(vertices[0]);
            ((igesRuledSurface)iEntity).SetSecondEdge(vertices[1], vertices[2]);

			return iEntity;
		}

		/// <summary>
		/// The float copies, PointList and m_TriangeFace are shifted; the edges keep their
		/// coordinates.
		/// </summary>
		public override void Move (float dx, float dy, float dz)
		{
			// i walks m_PointList in step with vertices, relying on InitialPoints having filled
			// both in the same order.
			int i = 0;
            foreach (float[] vertex in vertices)
			{
				vertex[0] += dx;
				vertex[1] += dy;
				vertex[2] += dz;			
				m_PointList[i] = new Point3D(vertex[0], vertex[1], vertex[2]);
				i++;
			}
			// When the two are one list, the loop above has already shifted it, and shifting it
			// here again would apply the offset twice.
			if (!ReferenceEquals(m_TriangeFace, m_PointList))
			{
				for (int j = 0; j < m_TriangeFace.Count; j++)
				{
					Point3D p = m_TriangeFace[j];
					m_TriangeFace[j] = new Point3D(p.x + dx, p.y + dy, p.z + dz);
				}
			}
		}
		
		/// <summary>
		/// The projected depth is dropped; vertices2D needs as many slots as vertices.
		/// </summary>
		public override void ProjectVerticesOnScreen()
		{
			int i = 0;
			float dxTmp, dyTmp, dzTmp;
            foreach (float[] vertex in vertices)
			{
                Label.Project(vertex[0], vertex[1], vertex[2], out dxTmp, out dyTmp, out dzTmp);
				vertices2D[i] = new float[2]{ dxTmp, dyTmp };
				
				i++;				
			}
		}

		public override void ScaleNormal(float scale)
		{
			// Normalizing first makes the final length equal to scale, so (0,3,4) with scale 2
			// becomes (0,1.2,1.6).
			normal.Normalize();
			normal.x *= scale;
			normal.y *= scale;
			normal.z *= scale;
		}

        /// <summary>
        /// 将实体写入到二进制流中
        /// </summary>
        /// <param name="bw"></param>
        public void WriteBinarySTL(BinaryWriter bw)
        {
            // Writes one binary STL facet record of twelve floats and a two-byte attribute, 50
            // bytes, little-endian through BinaryWriter; only the first three vertices are used.
            Vector tempNormal = normal;
            tempNormal.Normalize();
            bw.Write(tempNormal.x);
            bw.Write(tempNormal.y);
            bw.Write(tempNormal.z);

            bw.Write(vertices[0][0]);
            bw.Write(vertices[0][1]);
            bw.Write(vertices[0][2]);
            bw.Write(vertices[1][0]);
            bw.Write(vertices[1][1]);
            bw.Write(vertices[1][2]);
            bw.Write(vertices[2][0]);
            bw.Write(vertices[2][1]);
            bw.Write(vertices[2][2]);

            short attributes = 0;
            // Packs each channel into five bits with integer division, so R=255, G=128, B=0 gives
            // 31, 15 and 0, and (0<<10)+(15<<5)+31 = 511.
            attributes = (short)((this.color.B * 31 / 255 << 10) + (this.color.G * 31 / 255 << 5) + this.color.R * 31 / 255);
            bw.Write(attributes);
        }

		/// <summary>
		/// 将dxf格式的实体写到文件中，每隔3个点就画一个3DFACE
		/// </summary>
		/// <param name="fs"></param>
		public override void WriteDXF(TextWriter fs)
		{
			// Each three consecutive corners become one face; integer division drops a trailing
			// one or two, so seven corners give two faces.
			for (int i = 0; i < m_TriangeFace.Count/3; i++)
            {
				fs.WriteLine("  0");
				fs.WriteLine("3DFACE");
				// Group 8 sets the layer name and group 62 the color number.
				fs.WriteLine("  8");
				fs.WriteLine("BRIDGEDESIGN");
                fs.WriteLine("  62");
                fs.WriteLine("   4");
                fs.WriteLine(" 10");
                fs.WriteLine(this.m_TriangeFace[3 * i].x);
                fs.WriteLine(" 20");
                fs.WriteLine(this.m_TriangeFace[3 * i].y);
                fs.WriteLine(" 30");
                fs.WriteLine(this.m_TriangeFace[3 * i].z);
                fs.WriteLine(" 11");
                fs.WriteLine(this.m_TriangeFace[3 * i + 1].x);
				fs.WriteLine(" 21");
                fs.WriteLine(this.m_TriangeFace[3 * i + 1].y);
				fs.WriteLine(" 31");
                fs.WriteLine(this.m_TriangeFace[3 * i + 1].z);
                fs.WriteLine(" 12");
                fs.WriteLine(this.m_TriangeFace[3 * i + 2].x);
				fs.WriteLine(" 22");
                fs.WriteLine(this.m_TriangeFace[3 * i + 2].y);
				fs.WriteLine(" 32");
                fs.WriteLine(this.m_TriangeFace[3 * i + 2].z);
			    // The fourth corner repeats the third, which is how a 3DFACE stands for a
			    // triangle.
			    fs.WriteLine(" 13");
                fs.WriteLine(this.m_TriangeFace[3 * i + 2].x);
				fs.WriteLine(" 23");
                fs.WriteLine(this.m_TriangeFace[3 * i + 2].y);
				fs.WriteLine(" 33");
                fs.WriteLine(this.m_TriangeFace[3 * i + 2].z);
            }
		}

		/// <summary>
		/// Returns a new Polygon in this polygon's color and leaves this one unchanged; the numbers
		/// are parsed with Convert.ToSingle in the current culture.
		/// </summary>
		public Polygon ReadDXF(TextReader reader)
		{
            string name = "0";
            string value = "0";
            float[] x = new float[4];
            float[] y = new float[4];
            float[] z = new float[4];
            List<Point3D> pList = new List<Point3D>();

            do
            { 
                // Reading stops right after group 33, so codes may come in any order before it,
                // and any group not read stays 0; other groups are skipped.
                GetLineCouple(reader,out name, out value);

                if (name == "10")
                    x[0] = Convert.ToSingle(value);
                if (name == "20")
                    y[0] = Convert.ToSingle(value);
                if (name == "30")
                    z[0] = Convert.ToSingle(value);
                if (name == "11")
                    x[1] = Convert.ToSingle(value);
                if (name == "21")
                    y[1] = Convert.ToSingle(value);
                if (name == "31")
                    z[1] = Convert.ToSingle(value);
                if (name == "12")
                    x[2] = Convert.ToSingle(value);
                if (name == "22")
                    y[2] = Convert.ToSingle(value);
                if (name == "32")
                    z[2] = Convert.ToSingle(value);
                if (name == "13")
                    x[3] = Convert.ToSingle(value);
                if (name == "23")
                    y[3] = Convert.ToSingle(value);
                if (name == "33")
                    z[3] = Convert.ToSingle(value);
            }
            while (name != "33");

            // All four corners are kept, including a fourth that repeats the third, and Face and
            // the Face constructor then build the triangles from them.
            for (int j = 0; j < 4; j++)
            {
                Point3D point = new Point3D(x[j], y[j], z[j]);
                pList.Add(point);
            }
            Face face = new Face(pList);
            Polygon polygon = new Polygon(face, this.color);

            return polygon;
		}
	}//end class
}//end namespace
