/*
 * Draws a text string at a window position with OpenGL display lists, and converts world points to
 * window coordinates with gluProject. UpdatePos(x,y,z) projects a point and stores it as the
 * integer position that Draw uses, so it must run under the same matrices and viewport as the
 * drawing.
 */
using System;
using OpenGL;

namespace openglFramework
{
	[Serializable]
	public class Label
	{
		public enum LeaderType { NODE, CELL, OTHERS, BIAOZI }

		protected internal string text;
		protected int xPos;
		protected int yPos;
		public bool Visible;
		public LeaderType leadType;
		public System.Drawing.Color LabelColor = System.Drawing.Color.Black;
		
		public Label(string text)
		{
			this.text = text;
			this.Visible = true;
		}

		public virtual void Draw(float layer, System.Drawing.Color color)
		{			
			Draw(0,0,color);
		}
		public void Draw(int offsetX,int offsetY,System.Drawing.Color color)
		{
			if (Visible)
			{				
				gl.Color3ub(color.R,color.G,color.B);
				gl.RasterPos2f(xPos+offsetX, yPos+offsetY);
				// Each character code is added to base 1000 to select a display list, so glyph
				// lists are expected to start at 1000.
				gl.ListBase(1000);
				gl.CallLists(text.Length, gl.UNSIGNED_BYTE, text);				
			}
		}

		public static void Project(double x,double y,double z,out float winX,out float winY,out float winZ)
		{
			double projX,projY,projZ;
			double[] model=new double[16];
			double[] proj=new double[16];
			int[] viewport=new int[4];
			gl.GetDoublev(gl.MODELVIEW_MATRIX, model);
			gl.GetDoublev(gl.PROJECTION_MATRIX, proj);
			gl.GetIntegerv(gl.VIEWPORT,viewport);
			
			// On failure only a console message is written; the outputs still take whatever projX,
			// projY and projZ hold.
			if( glu.Project(x,y,z,model,proj,viewport, out projX, out projY, out projZ) == 0)
			{
				System.Console.WriteLine("gluProject failed.");
			}
			winX=(float)projX;
			winY=(float)projY;
			winZ=(float)projZ;
		}

		/// <summary>Projects the label's anchor; a plain label has none and keeps its position.</summary>
		public virtual void UpdatePos() { }

		public void UpdatePos(float x,float y,float z)
		{
			float xp,yp,zp;
			Project(x,y,z,out xp,out yp,out zp);
			// Casting truncates toward zero, e.g. 12.9 becomes 12.
			this.xPos=(int)xp;
			this.yPos=(int)yp;
		}
	}
}
