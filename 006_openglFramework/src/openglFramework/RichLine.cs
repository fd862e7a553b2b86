/*
 * Extends Line with a line width and a 16-bit stipple pattern, applied both in normal drawing and
 * in colour-coded selection drawing; Duplicate copies the endpoint arrays so the clone moves
 * independently.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Forms;
using OpenGL;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.Serialization.Formatters.Binary;

namespace openglFramework
{
	#region 线型光谱结构体
	[Serializable]
	public  class RichLine:Line
	{

		protected UInt16 pattern;
		protected float weight;

		public RichLine(float[] p1,float[] p2,System.Drawing.Color color,float weight,UInt16 pattern,bool visible):base(p1,p2,color,visible)
		{
			this.weight=weight;			
			this.pattern=pattern;	
			this.visible=visible;
		}

		/// <summary>
		/// 绘制线条
		/// </summary>
		public override void Draw()
		{
			base.Draw();
			// Width and stipple are set before Begin, and stipple is disabled after End so later
			// primitives draw solid.
			gl.LineWidth(weight);
			// Factor 3 stretches each pattern bit over three pixels.
			gl.LineStipple(3,pattern);
			gl.Enable( gl.LINE_STIPPLE );
			gl.Begin(gl.LINES);	
			gl.Vertex3fv(vertices[0]);
			gl.Vertex3fv(vertices[1]);			
			gl.End();
			gl.Disable(gl.LINE_STIPPLE);
		}

		public override void DrawForSelection(System.Drawing.Color indexMappedColor)
		{
			//设置绘图模式
			gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			// Selection uses the same width and pattern so the pickable pixels match what is
			// shown.
			gl.LineWidth(weight);
			gl.LineStipple(3,pattern);
			//如果有虚线模式
			gl.Enable( gl.LINE_STIPPLE );
			//开始绘图
			gl.Begin( gl.LINES );
			//绘制线条
			gl.Vertex3fv(vertices[0]);
			gl.Vertex3fv(vertices[1]);
			//终止绘图
			gl.End();
			//不适用虚线模式
			gl.Disable(gl.LINE_STIPPLE);	
		}

		public override EntityStandard Duplicate()
		{
			//构造函数要用到的参数
			float[][] _vertices=new float[2][];
			byte i=0;
			foreach(float[] vertex in vertices)
			{
				// Copying each vertex keeps the duplicate from sharing arrays with this line.
				_vertices[i]=new float[3];
				vertex.CopyTo(_vertices[i],0);
				i++;
			}
			EntityStandard s=new RichLine(_vertices[0],_vertices[1],this.color,this.weight,pattern,this.visible);
			
			return s;
		}
	}
	#endregion
}
