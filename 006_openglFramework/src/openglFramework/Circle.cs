/*
 * Represents a circle as a fixed 12-point polygon: the constructors store centre, radius and
 * direction, calAngle derives per-axis half-widths from the direction, and divideCircleIntoParts
 * fills vertices, closes them into edges and triangulates them into m_TriangeFace. Draw and
 * DrawEdges emit the triangle points, while selection, shadow and bounding code use the raw
 * vertices. BoundingRect projects through the current OpenGL matrices into vertices2D. Move shifts
 * vertices, triangles and centre together, and the DXF writer and reader exchange only centre and
 * radius.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using OpenGL;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Geometry;
using System.Runtime.Serialization.Formatters.Binary;

namespace openglFramework
{
	[Serializable]
	public  class Circle:EntityProfessional
	{
		/// <summary>
		/// Fixes the polygon resolution; vertices and vertices2D are sized by it, so neighbouring
		/// points are 30 degrees apart.
		/// </summary>
		private const int m_nParts=12;//切分的片数
	

		protected float[][] vertices;
		protected float[][] vertices2D;

		private float m_xCenter=0;
		private float m_yCenter=0;
		private float m_zCenter=0;
		private float m_Radius=0;
		private Vector m_Direct;//向量
		/// <summary>
		/// Per-axis half-widths scaled from the radius by calAngle.
		/// </summary>
		private float xDis=0,yDis=0,zDis=0;

		private List<Point3D> m_TriangeFace;

		public Circle()
		{
		}
		public Circle(float xCenter,float yCenter,float zCenter,float radius,Vector direct,System.Drawing.Color color,bool visible):base(color)
		{
			m_xCenter=xCenter;
			m_yCenter=yCenter;
			m_zCenter=zCenter;
			m_Radius=radius;
			m_Direct=direct;
			base.visible=visible;

			// These collections must exist before calAngle and divideCircleIntoParts fill them;
			// the DXF constructor repeats the same order.
			vertices=new float[m_nParts][];
			vertices2D=new float[m_nParts][];
			edgeList=new List<Edge>();
			m_TriangeFace=new List<Point3D>();

			calAngle();

			divideCircleIntoParts();
		}
		/// <summary>
		///将圆分m_nParts片
		/// </summary>
		private void divideCircleIntoParts()
		{
			
			for(int i=0;i<m_nParts;i++)
			{
				vertices[i]=new float[3];
				
				// Vertex i sits at angle i*30 degrees; e.g. i=3 gives cos 0 and sin 1, so the
				// point is (xCenter, yCenter+yDis, zCenter).
				vertices[i][0]=(float)(m_xCenter+xDis*Math.Cos(i*2*Math.PI/m_nParts));
				vertices[i][1]=(float)(m_yCenter+yDis*Math.Sin(i*2*Math.PI/m_nParts));
				vertices[i][2]=m_zCenter;

				// Each step links the previous vertex to this one, and the last also links back to
				// vertex 0, giving 12 edges that close the outline before triangulation.
				if(i>0)
				{
					Edge edge=new Edge(vertices[i-1],vertices[i]);
					edgeList.Add(edge);
				}
				if(i==m_nParts-1)
				{
					Edge edge=new Edge(vertices[i],vertices[0]);
					edgeList.Add(edge);
				}
			}
			Geometry.Face face=new Face(edgeList);

			Geometry.DivideFace df=new DivideFace();

			// Triangulation output is appended to m_TriangeFace, which Draw, DrawEdges and Move
			// later read.
			df.Triangulate(face, ref m_TriangeFace);

		}

		private void calAngle()
		{
			double body=Math.Sqrt(m_Direct.x*m_Direct.x+
									m_Direct.y*m_Direct.y+
									m_Direct.z*m_Direct.z);

			// Each half-width is the radius times the share of the direction lying off that axis;
			// for direction (0,0,1) and radius 2, body is 1, xDis and yDis are 2 and zDis is 0,
			// giving a true circle in the XY plane. A zero direction vector makes body zero and
			// the half-widths NaN.
			xDis=(float)(Math.Sqrt(m_Direct.y*m_Direct.y+m_Direct.z*m_Direct.z)/body*m_Radius);
			yDis=(float)(Math.Sqrt(m_Direct.x*m_Direct.x+m_Direct.z*m_Direct.z)/body*m_Radius);
			zDis=(float)(Math.Sqrt(m_Direct.x*m_Direct.x+m_Direct.y*m_Direct.y)/body*m_Radius);
		}

		/// <summary>
		/// Only widens the extents passed in, so the result depends on their starting values and
		/// can accumulate over several entities.
		/// </summary>
		public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
		{
			foreach(float[] vertex in vertices)
			{
				if(vertex[0]<xMin)
				{
					xMin=vertex[0];
				}
				if(vertex[0]>xMax)
				{
					xMax=vertex[0];
				}
				if(vertex[1]<yMin)
				{
					yMin=vertex[1];
				}
				if(vertex[1]>yMax)
				{
					yMax=vertex[1];
				}
				if(vertex[2]<zMin)
				{
					zMin=vertex[2];
				}
				if(vertex[2]>zMax)
				{
					zMax=vertex[2];
				}
			}
		}
		public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
		{
			// Refreshes vertices2D from the current matrices first, so the rectangle matches the
			// present view.
			ProjectVerticesOnScreen();

			foreach(float[] vertex in vertices2D)
			{
				if(vertex[0]<left)
				{
					left=vertex[0];
				}
				if(vertex[0]>right)
				{
					right=vertex[0];
				}
				if(vertex[1]<bottom)
				{
					bottom=vertex[1];
				}
				if(vertex[1]>top)
				{
					top=vertex[1];
				}
			}
		}

		public override void Draw()
		{
			base.Draw();
			// Normalize changes m_Direct in place, so the stored direction is unit length from the
			// first draw on.
			m_Direct.Normalize();
			gl.Normal3f(m_Direct.x,m_Direct.y,m_Direct.z);
			float[] pnt=new float[3];

			foreach(Point3D point in m_TriangeFace)
			{
				pnt[0]=point.x;
				pnt[1]=point.y;
				pnt[2]=point.z;
				gl.Vertex3fv(pnt);
			}
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			//设置绘图模式
			gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			//如果有虚线模式
			gl.Enable(gl.LINE_STIPPLE);
			//开始绘图
			gl.Begin( gl.POLYGON );
			//绘制圆周多边形拟合的直线
			foreach(float[] vertex in vertices)
			{
				gl.Vertex3fv(vertex);
			}
			//终止绘图
			gl.End();
			//不适用虚线模式
			gl.Disable(gl.LINE_STIPPLE);	
		}

		public override void DrawEdges()
		{
			base.Draw();

			float[] pnt=new float[3];
			foreach(Point3D point in m_TriangeFace)
			{
				pnt[0]=point.x;
				pnt[1]=point.y;
				pnt[2]=point.z;
				gl.Vertex3fv(pnt);
			}
		}

		public override EntityStandard Duplicate()
		{
			//构造函数要用到的参数
			List<Point3D> _TriangeFace=new List<Point3D>();
			foreach(float[] vertex in vertices)
			{
				Point3D pnt=new Point3D();
				pnt.x=vertex[0];
				pnt.y=vertex[1];
				pnt.z=vertex[2];
			}

			// The copy is rebuilt from centre, radius and direction, so it generates its own
			// vertices and triangles.
			EntityStandard s=new Circle(m_xCenter,m_yCenter,m_zCenter,m_Radius,m_Direct,color,visible);

			return s;
		}
		public override void ProjectVerticesOnScreen()
		{
			// A byte index is enough because there are only 12 vertices.
			byte i=0;
			foreach(float[] v in vertices)
			{
				float winX,winY,winZ;
				
				Label.Project(v[0],v[1],v[2],out winX,out winY,out winZ);

				vertices2D[i++]=new float[2]{winX,winY};
			}

		}
		public override igesEntity GetIgesEntity()
		{
			igesEntity ige;
			ige=new igesLine(vertices[0],vertices[1],8);
			return ige;
		}


		#region 位置变换
		/// <summary>
		/// 平移
		/// </summary>
		public override void Move(float dx,float dy,float dz)
		{			
			// The vertex arrays, triangle list and centre fields all shift together.
			foreach(float[] m in vertices)
			{
				m[0]+=dx;
				m[1]+=dy;
				m[2]+=dz;
			}
			// Triangle points are rebuilt and written back by index, since a foreach loop cannot
			// replace list items.
			for(int i=0;i<m_TriangeFace.Count;i++)
			{
				Point3D p=new Point3D();
				p.x=m_TriangeFace[i].x+dx;
				p.y=m_TriangeFace[i].y+dy;
				p.z=m_TriangeFace[i].z+dz;
				m_TriangeFace[i]=p;
			}
			m_xCenter+=dx;
			m_yCenter+=dy;
			m_zCenter+=dz;
		}
		#endregion

		/// <summary>
		/// 阴影绘制
		/// </summary>
		public override void DrawForShadow()
		{
			float[] pnt=new float[3];
			foreach(float[] v in vertices)
			{
				pnt[0]=v[0];
				pnt[1]=v[1];
				pnt[2]=v[2];
				gl.Vertex3fv(pnt);
			}
		}

		public override void WriteDXF(TextWriter fs)
		{
			fs.WriteLine("  0");
			fs.WriteLine("CIRCLE");
			// Group 62 writes colour number 2 whatever the entity's color; 10, 20 and 30 carry the
			// centre and 40 the radius.
			fs.WriteLine("  62");
			fs.WriteLine("   2");
			fs.WriteLine(" 10");
			fs.WriteLine(m_xCenter);
			fs.WriteLine(" 20");
			fs.WriteLine(m_yCenter);
			fs.WriteLine(" 30");
			fs.WriteLine(m_zCenter);
			fs.WriteLine(" 40");
			fs.WriteLine(m_Radius);		
		}

		public Circle(TextReader reader,System.Drawing.Color color,bool visible):base(color)
		{
			string GroupCode="0";
			string Data="0";
			float xCenter=0;
			float yCenter=0;
			float zCenter=0;
			float radius=0;
			Vector direct;

			do
			{
				// Reads group-code/value pairs until group 40 appears, so the radius must follow
				// the centre codes or any later centre codes stay unread in the stream.
				GetLineCouple(reader,out GroupCode,out Data);

				if(GroupCode=="10")
				{
					xCenter=(float)(Convert.ToDouble(Data));
				}
				if(GroupCode=="20")
				{
					yCenter=(float)(Convert.ToDouble(Data));
				}
				if(GroupCode=="30")
				{
					zCenter=(float)(Convert.ToDouble(Data));
				}
				if(GroupCode=="40")
				{
					radius=(float)(Convert.ToDouble(Data));
				}
				
			}while(GroupCode!="40");

			// DXF circles get no direction here, so they always lie flat in the XY plane.
			direct=new Vector(0,0,1);

			m_xCenter=xCenter;
			m_yCenter=yCenter;
			m_zCenter=zCenter;
			m_Radius=radius;
			m_Direct=direct;
			base.visible=visible;
			
			vertices=new float[m_nParts][];
			vertices2D=new float[m_nParts][];
			edgeList=new List<Edge>();
			m_TriangeFace=new List<Point3D>();

			calAngle();

			divideCircleIntoParts();
		}
	}
}
