using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using Geometry;
using OpenGL;

namespace openglFramework
{
	/// <summary>
	/// The OpenGLcontrolProfessional class implements the enhanced functionality from the OpenGLControlStandard class. 
	/// Its new capabilities include shadows and textured background.
	/// </summary>
	[Serializable]
	public class OpenGLControlProfessional : OpenGLControlStandard
	{
		/// <summary>
		/// Default color for an imported STL file.
		/// </summary>
		protected Color defaultSTLColor = System.Drawing.Color.YellowGreen;

		/// <summary>
		/// Gets or sets the default color for an imported STL file.
		/// </summary>
		public System.Drawing.Color DefaultSTLColor
		{
			get
			{
				return defaultSTLColor;
			}
			set
			{
				defaultSTLColor = value;
			}
		}

		/// <summary>
		/// Function to calculate normal of a 3-D plane
		/// </summary>
		/// <param name = "p">Three 3-D points of the plane.</param>
		/// <param name = "dest">Returns the normal.</param>
		private void CalcNormal(float[,] p, float[] dest)
		{
			Geometry.Vector v1 = new Geometry.Vector(0,0,0);
			Geometry.Vector v2 = new Geometry.Vector(0,0,0);
			v1.x = p[0,0]-p[1,0]; 
			v1.y = p[0,1]-p[1,1];
			v1.z = p[0,2]-p[1,2];
			v2.x = p[1,0]-p[2,0]; 
			v2.y = p[1,1]-p[2,1];
			v2.z = p[1,2]-p[2,2];
			Geometry.Vector vTmp = new Geometry.Vector(0f,0f,0f);
			vTmp = Geometry.Vector.Cross(v1, v2);
			vTmp.Normalize();
	
			dest[0] = vTmp.x;
			dest[1] = vTmp.y;
			dest[2] = vTmp.z;
		}


		/// <summary>
		/// Creates a shadow matrix--this essentially transforms the polygons
		/// so they appear to be on the ground plane
		/// </summary>
		/// <param name = "points"> </param>
		/// <param name = "lightPos"> </param>
		/// <param name = "destMat"> </param>
		private void MakeShadowMatrix(float[,] points, float[] lightPos, ref float[] destMat)
		{
			//find the normal of the polygon
			float[] planeCoeff = new float[4];
			CalcNormal(points,planeCoeff);
			
			// find the plane eq
			// the w component of the normal is used to calc the actual values
			planeCoeff[3] = -((planeCoeff[0]*points[2,0])+(planeCoeff[1]*points[2,1])+(planeCoeff[2]*points[2,2]));
			// Plane·light. The ground plane set up in OpenGLSetup has normal ±(0,1,0) and d =
			// ±400. With light (0,500,0,0) that makes dot = ±500. The sign only scales the
			// homogeneous matrix.
			float dot = planeCoeff[0]*lightPos[0] + planeCoeff[1]*lightPos[1] + planeCoeff[2]*lightPos[2] + planeCoeff[3]*lightPos[3];
			
			// construct a projection matrix
			destMat[0] = dot-lightPos[0]*planeCoeff[0];
			destMat[1] = 0.0f-lightPos[1]*planeCoeff[0];
			destMat[2] = 0.0f-lightPos[2]*planeCoeff[0];
			destMat[3] = 0.0f-lightPos[3]*planeCoeff[0];
			
			destMat[4] = 0.0f-lightPos[0]*planeCoeff[1];
			destMat[5] = dot-lightPos[1]*planeCoeff[1];
			destMat[6] = 0.0f-lightPos[2]*planeCoeff[1];
			destMat[7] = 0.0f-lightPos[3]*planeCoeff[1];
			
			destMat[8] = 0.0f-lightPos[0]*planeCoeff[2];
			destMat[9] = 0.0f-lightPos[1]*planeCoeff[2];
			destMat[10] = dot-lightPos[2]*planeCoeff[2];
			destMat[11] = 0.0f-lightPos[3]*planeCoeff[2];
			
			destMat[12] = 0.0f-lightPos[0]*planeCoeff[3];
			destMat[13] = 0.0f-lightPos[1]*planeCoeff[3];
			destMat[14] = 0.0f-lightPos[2]*planeCoeff[3];
			destMat[15] = dot-lightPos[3]*planeCoeff[3];
		}

		/// <summary>
		/// Used to draw a shadow. A simple algorithm is used to draw the shadows. 
		/// The shadow matrix does the stretching and transferring to the base plane.
		/// </summary>
		protected override void DrawShadow()
		{
			// See-through shadows need a stencil buffer. Without one the shadow falls back to
			// solid grey 63.
			bool transFlag = ((shadowMode == shadowType.Transparent) && (stencilBits>0));
			gl.Color3ub(63,63,63);
			if (transFlag)
			{
				gl.Enable(GL.STENCIL_TEST);
				gl.Clear(GL.STENCIL_BUFFER_BIT);
				gl.StencilFunc(GL.ALWAYS, 1, 1);
				gl.StencilOp(GL.REPLACE, GL.REPLACE, GL.REPLACE);
				// First pass writes only stencil = 1 under the shadow. Overlapping triangles
				// therefore mark a pixel once instead of darkening it repeatedly.
				gl.ColorMask(false, false, false, false);
				gl.Color3ub(0,0,0);
			}
			// With depth test off the flattened triangles are drawn even where they coincide with
			// the ground.
			gl.Disable(GL.DEPTH_TEST);
			gl.Disable(GL.LIGHTING);
			gl.PushMatrix();
			gl.MultMatrixf(shadowMatrix);
			// These run on vertices before the shadow matrix. The model is rotated, centred and
			// scaled first, then flattened.
			gl.Rotatef(MU.radToDeg(rotAngle),rotAxis.x,rotAxis.y,rotAxis.z);
			gl.Rotatef(-90.0f,1.0f,0.0f,0.0f);
			
			CenterTheModel();

			gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
			gl.Begin(GL.TRIANGLES);
			foreach (int currKey in entities.Keys)
			{
				Entity currEntity;
				// Keys come from the same dictionary, so the lookup finds an entry.
				entities.TryGetValue(currKey, out currEntity);
				currEntity.DrawForShadow();
			}
			gl.End();
			gl.PopMatrix();
			if (transFlag)
			{
				gl.ColorMask(true, true, true, true);
				// Second pass: the large quad is blended only where stencil is 1. The default 40
				// gives alpha 0.4.
				gl.StencilFunc(GL.EQUAL, 1, 1);
				gl.StencilOp(GL.KEEP, GL.KEEP, GL.KEEP);
				gl.Enable(GL.BLEND);
				gl.BlendFunc(GL.SRC_ALPHA,GL.ONE_MINUS_SRC_ALPHA);
				gl.Color4f(0,0,0,transparencyAmount/100f);
				gl.PolygonMode(GL.FRONT,GL.FILL);
				gl.Begin(GL.POLYGON);
				gl.Vertex3f(-10000,-10000,0);
				gl.Vertex3f(10000,-10000,0);
				gl.Vertex3f(10000,10000,0);
				gl.Vertex3f(-10000,10000,0);
				gl.End();
				gl.Disable(GL.BLEND);
				gl.Disable(GL.STENCIL_TEST);	
			}
			gl.Enable(GL.DEPTH_TEST);
		}

		/// <summary>
		/// Function to load a texture into memory, given a filename. filename should 
		/// be a jpg or bmp file.
		/// </summary>
		protected void LoadTextureFromFile(uint id, string filename, int param)
		{
			gl.Enable(GL.TEXTURE_2D);
			System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(filename);
			try
			{
				// GDI rows run top-down and OpenGL rows bottom-up. This flip turns the image
				// upside down.
				bitmap.RotateFlip(RotateFlipType.Rotate180FlipX);		
				System.Drawing.Rectangle sizeRect = new System.Drawing.Rectangle(0,0,bitmap.Width,bitmap.Height);
				System.Drawing.Imaging.BitmapData bitmapData = bitmap.LockBits(sizeRect, System.Drawing.Imaging.ImageLockMode.ReadOnly,System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				gl.BindTexture(GL.TEXTURE_2D,id);
				gl.TexParameteri(GL.TEXTURE_2D,GL.TEXTURE_MAG_FILTER, param);
				gl.TexParameteri(GL.TEXTURE_2D,GL.TEXTURE_MIN_FILTER, param);
				// Format24bppRgb stores bytes as B,G,R, hence BGR_EXT.
				gl.TexImage2D(GL.TEXTURE_2D,0,GL.RGB8,bitmapData.Width, bitmapData.Height, 0, GL.BGR_EXT, GL.UNSIGNED_BYTE, bitmapData.Scan0);
				bitmap.UnlockBits(bitmapData);
			}
			finally
			{
				if (bitmap != null)
					bitmap.Dispose();
			}
			gl.Disable(GL.TEXTURE_2D);
		}

		/// <summary>
		/// Draws a textured background. If background mode is NOT Bitmap, standard background is drawn.
		/// </summary>
		protected override void DrawBackground()
		{
			if (backgroundMode == OpenGLControl.backgroundType.Bitmap)
			{
				// Makes a square of side max(Width, Height)+4, centred on the control. For
				// 800x600: offsets 402 and 302, side 804, spanning x 0..804 and y -100..704, which
				// covers the whole control.
				int height = this.Width;
				int width = this.Height;
				int xOffset = 0;
				int yOffset = 0;
				int mRadius = 0;
				height = height + 4;
				width = width + 4;
				xOffset = height/2;
				yOffset = width/2;
				mRadius = System.Math.Max(height,width);
				gl.MatrixMode(GL.MODELVIEW);
				gl.LoadIdentity();
				gl.Disable(GL.LIGHTING);
				gl.Enable(GL.TEXTURE_2D);
				// Slot 1 holds the background texture loaded by OpenGLSetup or
				// NewBackgroundBitmap.
				gl.BindTexture(GL.TEXTURE_2D,texNames[1]);
				gl.PolygonMode(GL.FRONT,GL.FILL);
				gl.Begin(GL.POLYGON);
				gl.Color3ub(255,255,255);
				gl.TexCoord2f(0f,0f);
				gl.Vertex3f(xOffset-(mRadius/2),yOffset-(mRadius/2),zBackground);
				gl.TexCoord2f(1f,0f);
				gl.Vertex3f(xOffset+(mRadius/2),yOffset-(mRadius/2),zBackground);
				gl.Color3ub(255,255,255);
				gl.TexCoord2f(1f,1f);
				gl.Vertex3f(xOffset+(mRadius/2),yOffset+(mRadius/2),zBackground);
				gl.TexCoord2f(0f,1f);
				gl.Vertex3f(xOffset-(mRadius/2),yOffset+(mRadius/2),zBackground);
				gl.End();
				gl.Disable(GL.TEXTURE_2D);
			}
			else
				base.DrawBackground();
		}

		/// <summary>
		/// Used to create a new texture background, given a filename. filename should be a jpg or bmp file.
		/// </summary>
		public void NewBackgroundBitmap(string filename)
		{
			LoadTextureFromFile(texNames[1],filename,GL.LINEAR);
			this.Invalidate();
		}

		/// <summary>
		/// Take a snapshot of the current scene contents.
		/// </summary>
		/// <param name = "bitmap">Object of Bitmap type. Receives the rendered image.</param>
		public void OffScreenRendering(out System.Drawing.Bitmap bitmap)
		{
			int width = this.Width;
			int height = this.Height;
			bitmap = new System.Drawing.Bitmap(width,height,PixelFormat.Format32bppArgb);
			System.Drawing.Graphics graphic = System.Drawing.Graphics.FromImage(bitmap);
			PixelFormatDescriptor pfd = new PixelFormatDescriptor();
			// Renders into the GDI bitmap through a separate context. OpenGLSetup is rerun because
			// the new context holds none of the control's state or textures.
			pfd.dwFlags = PFD.PFD_DRAW_TO_BITMAP | PFD.PFD_SUPPORT_OPENGL;
			pfd.PixelType = 0; // PFD_TYPE_RGBA
			pfd.ColorBits = 32;
			pfd.DepthBits = 16;
			pfd.StencilBits = 8;
			IntPtr hDC = graphic.GetHdc();
			int iFormat = Windows.ChoosePixelFormat(hDC.ToInt32(),pfd);
			Windows.SetPixelFormat(hDC.ToInt32(),iFormat,pfd);
			int hglRC = wgl.CreateContext(hDC.ToInt32());
			wgl.MakeCurrent(hDC.ToInt32(),hglRC);
			this.Focus();
			OpenGLSetup();
			// These display flags are saved before drawing and restored after it. The snapshot
			// leaves the on-screen view's settings as they were.
			OpenGLControl.backgroundType tempBType = backgroundMode;
			OpenGLControl.shadowType tempSType = shadowMode;
			bool tempLLabels = showLabels;
			bool tempLLegends = showLegend;
			bool tempLBBox = showBoundingBox;
			bool tempLUCSIcon = showUCSIcon;
			bool tempLProgress = showProgress;
			DrawScene(false,false);
			backgroundMode = tempBType;
			shadowMode = tempSType;
			showLabels = tempLLabels;
			showLegend = tempLLegends;
			showBoundingBox = tempLBBox;
			showUCSIcon = tempLUCSIcon;
			showProgress = tempLProgress;
			// The control's own context must be current again before the snapshot context is
			// deleted.
			renderingContext.MakeCurrent();
			wgl.DeleteContext(hglRC);
			graphic.Dispose();
			// OpenGL wrote the rows bottom-up, so the image is flipped to read top-down.
			bitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX);
		}

		/// <summary>
		/// OpenGLSetup method that sets up the OpenGL pipeline. Load the background texture from the 
		/// resources and compute the shadow matrix.
		/// </summary>
		protected override void OpenGLSetup()
		{
			base.OpenGLSetup();
			LoadTextureFromResources(texNames[1],@"background.jpg",GL.LINEAR);
			//Generate shadow matrix for the base plane...
			float[] lightPos = {0,500,0,0};
			float[,] groundPlane = new float[3,3]{{-100,-400,-100},{-100,-400,100},{100,-400,100}};
			MakeShadowMatrix(groundPlane,lightPos,ref shadowMatrix);
		}

		/// <summary>
		/// A float array for specifying shadow matrix values.
		/// </summary>
		private float[] shadowMatrix = new float[16];

		/// <summary>
		/// Variable which stores the transparency value of the shadow.
		/// </summary>
		protected int transparencyAmount = 40;
	
		/// <summary>
		/// Sets and gets the transparency value of the shadows.
		/// </summary>
		public int TransparencyAmount
		{
			get
			{
				return transparencyAmount;
			}
			set
			{
				transparencyAmount = value;
				// Redraws so the new shadow strength shows at once.
				base.Invalidate();
			}
		}
		
	}
}
