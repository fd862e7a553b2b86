/*
 * Adds three things to the standard control: a textured background bitmap, a flattened planar
 * shadow of the model, and offscreen rendering into a GDI Bitmap. OpenGLSetup loads the default
 * background into texNames[1] and precomputes shadowMatrix once per context. DrawBackground then
 * samples that texture, and DrawShadow multiplies by the matrix before the model transform.
 * NewBackgroundBitmap overwrites the same texture slot. OffScreenRendering builds a temporary
 * bitmap-backed context, reruns OpenGLSetup in it, draws one frame, then makes the control's own
 * context current again.
 */
using System;

using OpenGL;
using Geometry;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Color = System.Drawing.Color;
using PixelFormat = System.Drawing.Imaging.PixelFormat;
using gl = OpenGL.gl;
using wgl = OpenGL.wgl;
using glu = OpenGL.glu;


namespace openglFramework
{
	[Serializable()]
	public class OpenGLControlProfessional: OpenGLControlStandard
	{
        protected Color defaultSTLColor = Color.YellowGreen;
		public Color DefaultSTLColor
		{
			get { return defaultSTLColor; }
			set { defaultSTLColor = value; }
		}

		/// <summary>
		/// Percentage used as the shadow overlay alpha in DrawShadow, for example 40 becomes alpha
		/// 0.4; the value is not clamped, and setting it repaints the control.
		/// </summary>
		public int TransparencyAmount
		{
			get { return transparencyAmount; }
			set 
			{ 
				transparencyAmount = value;
				Invalidate();
			}
		}
		protected int transparencyAmount = 40;

		/// <summary>
		/// Uploads an image file into texture id, using param as both the minification and
		/// magnification filter. Texturing is switched on only for the upload and left off
		/// afterwards.
		/// </summary>
		protected void LoadTextureFromFile(uint id, String filename, int param)
		{
			gl.Enable(EnableCap.Texture2D);

			System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(filename);
			using (bitmap)
			{
				// GDI rows run top-down while OpenGL textures start at the bottom-left, so the
				// image is flipped vertically before upload.
				bitmap.RotateFlip(RotateFlipType.Rotate180FlipX);
				Rectangle rectangle = new Rectangle(0, 0,
					bitmap.Width,
					bitmap.Height);

				// Locking as 24bpp gives rows in GDI's B,G,R byte order, which is why the upload
				// below declares Bgr. GDI pads each row to 4 bytes, which matches OpenGL's default
				// unpack alignment.
				BitmapData imageData = bitmap.LockBits(rectangle,
					ImageLockMode.ReadOnly,
					PixelFormat.Format24bppRgb);
                                                                    
				gl.BindTexture(TextureTarget.Texture2D, id);				
				gl.TexParameteri(TextureTarget.Texture2D, 
								 TextureParameterName.TextureMagFilter, param);
				gl.TexParameteri(TextureTarget.Texture2D, 
								 TextureParameterName.TextureMinFilter, param);

				gl.TexImage2D(TextureTarget.Texture2D, 0, 
								(int)InternalFormat.Rgb8,
								imageData.Width, imageData.Height, 0,
								OpenGL.PixelFormat.Bgr, 
								OpenGL.PixelType.UnsignedByte,
								imageData.Scan0);                            
	
				// Unlock must happen before the using block disposes the bitmap, because Scan0 is
				// only valid while locked.
				bitmap.UnlockBits(imageData);
			}
			gl.Disable(EnableCap.Texture2D);
		}

		/// <summary>
		/// In Bitmap mode, covers the view with a square textured quad of side max(w,h), centred on
		/// the enlarged area, in the same units as Width and Height. For example, an 800x600
		/// control gives w=804, h=604 and size 804, so x spans 0..804 and y spans -100..704: the
		/// texture is cropped top and bottom rather than stretched. Other modes fall through to the
		/// base implementation.
		/// </summary>
		protected override void DrawBackground()
		{
			if(backgroundMode == backgroundType.Bitmap)
			{
				//Added 4 pixel boundry to allow for panning near edges
				int w = Width + 4;
				int h = Height + 4;
				int centerX = w / 2;
				int centerY = h / 2;
				int size = Math.Max(w,h);	//square size

				gl.MatrixMode(MatrixMode.Modelview);
				gl.LoadIdentity();
				               
				gl.Disable(EnableCap.Lighting);

				gl.Enable(EnableCap.Texture2D);
				gl.BindTexture(TextureTarget.Texture2D, texNames[1]);	

				gl.PolygonMode( MaterialFace.Front, PolygonMode.Fill );
				gl.Begin(BeginMode.Polygon);
					gl.Color3ub(255, 255, 255);
					gl.TexCoord2f(0, 0); gl.Vertex3f(centerX - size/2, centerY - size/2, zBackground);
					gl.TexCoord2f(1, 0); gl.Vertex3f(centerX + size/2, centerY - size/2, zBackground);

					gl.Color3ub(255, 255, 255);
					gl.TexCoord2f(1, 1); gl.Vertex3f(centerX + size/2, centerY + size/2, zBackground);
					gl.TexCoord2f(0, 1); gl.Vertex3f(centerX - size/2, centerY + size/2, zBackground);
 				gl.End();
               
				gl.Disable(EnableCap.Texture2D);	
			}
			else
				base.DrawBackground();
		}

		/// <summary>
		/// Builds the planar projection matrix dot·I − L·Pᵀ in OpenGL's column-major layout
		/// (destMat[col*4+row]). It maps any point onto the plane through points along the ray from
		/// lightPos; w=0 in lightPos means a directional light. The three points must not be
		/// collinear, or the normal cannot be normalised.
		/// </summary>
		private void MakeShadowMatrix(float[,] points, float[] lightPos, ref float[] destMat) 
		{
			float[] planeCoeff = new float[4];

			//find the plane equation coefficients
			//find the first 3 coefficients
			CalcNormal(points, planeCoeff);

			//find the last coefficient by back substitutions
			planeCoeff[3] = - ( (planeCoeff[0]*points[2,0]) + (planeCoeff[1]*points[2,1]) + (planeCoeff[2]*points[2,2]) );

			//dot product of plane and light position
			float dot = planeCoeff[0] * lightPos[0] +
				planeCoeff[1] * lightPos[1] +
				planeCoeff[2] * lightPos[2] +
				planeCoeff[3] * lightPos[3];

			//1st row
			destMat[0] = dot - lightPos[0] * planeCoeff[0];
			destMat[4] = 0.0f - lightPos[0] * planeCoeff[1];
			destMat[8] = 0.0f - lightPos[0] * planeCoeff[2];
			destMat[12] = 0.0f - lightPos[0] * planeCoeff[3];

			//2nd row
			destMat[1] = 0.0f - lightPos[1] * planeCoeff[0];
			destMat[5] = dot - lightPos[1] * planeCoeff[1];
			destMat[9] = 0.0f - lightPos[1] * planeCoeff[2];
			destMat[13] = 0.0f - lightPos[1] * planeCoeff[3];

			//3rd row
			destMat[2] = 0.0f - lightPos[2] * planeCoeff[0];
			destMat[6] = 0.0f - lightPos[2] * planeCoeff[1];
			destMat[10] = dot - lightPos[2] * planeCoeff[2];
			destMat[14] = 0.0f - lightPos[2] * planeCoeff[3];

			//4th row
			destMat[3] = 0.0f - lightPos[3] * planeCoeff[0];
			destMat[7] = 0.0f - lightPos[3] * planeCoeff[1];
			destMat[11] = 0.0f - lightPos[3] * planeCoeff[2];
			destMat[15] = dot - lightPos[3] * planeCoeff[3];
		}

		/// <summary>
		/// Writes the unit normal of the triangle p0,p1,p2 into dest[0..2] as (p0−p1)×(p1−p2);
		/// swapping the vertex order flips its sign. dest[3] is left for the caller.
		/// </summary>
		private void CalcNormal(float[,] p, float[] dest) 
		{
			Vector v1 = new Vector(0.0f, 0.0f, 0.0f);
			Vector v2 = new Vector(0.0f, 0.0f, 0.0f);
			Vector v3 = new Vector(0.0f, 0.0f, 0.0f);
          
			v1.x = p[0, 0] - p[1, 0];
			v1.y = p[0, 1] - p[1, 1];
			v1.z = p[0, 2] - p[1, 2];

			v2.x = p[1, 0] - p[2, 0];
			v2.y = p[1, 1] - p[2, 1];
			v2.z = p[1, 2] - p[2, 2];

			v3 = Vector.Cross(v1, v2);
			v3.Normalize();
          
			dest[0] = v3.x;	
			dest[1] = v3.y;
			dest[2] = v3.z;
		}

		private float[] shadowMatrix = new float[16];

		/// <summary>
		/// With Transparent mode and a stencil buffer, the first pass writes 1 into the stencil
		/// wherever shadow triangles land, with colour writes off. The second pass blends one huge
		/// black quad only where the stencil is 1, so overlapping triangles darken once instead of
		/// stacking. Otherwise the triangles are drawn directly in grey 63. Depth testing is off so
		/// the flattened geometry is never hidden, and it is switched back on at the end; lighting
		/// is not.
		/// </summary>
		protected override void DrawShadow()
		{
			Boolean useStencilBuffer = shadowMode == shadowType.Transparent && stencilBits > 0;
                    
			gl.Color3ub(63, 63, 63);
            
			if(useStencilBuffer)
			{
				gl.Enable(EnableCap.StencilTest);
				gl.Clear(ClearBufferMask.StencilBufferBit);
				gl.StencilFunc(StencilFunction.Always, 1, 1); //always pass stencil test
				gl.StencilOp(StencilOp.Replace, StencilOp.Replace,StencilOp.Replace); //replace mode    
				gl.ColorMask(false,false,false,false);
				gl.Color3ub(0, 0, 0);
			}

			gl.Disable(EnableCap.DepthTest);
			gl.Disable(EnableCap.Lighting);
            
			//Draw stuff
			gl.PushMatrix();
			gl.MultMatrixf(shadowMatrix);
   
			//Set up rotation matrix
			gl.Rotatef(MU.radToDeg(rotAngle), (float)rotAxis.x, (float)rotAxis.y, (float)rotAxis.z);
			gl.Rotatef(-90.0f, 1.0f, 0.0f, 0.0f);
			CenterTheModel();
			gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
                     
			// All entities share one Begin/End pair, so DrawForShadow may only emit vertex-level
			// calls.
			gl.Begin(BeginMode.Triangles);
			foreach(Entity entity in entities) 
			{   
				entity.DrawForShadow();
			}
			gl.End();
            
			gl.PopMatrix();

			if(useStencilBuffer)
			{
				gl.ColorMask(true,true,true,true);
				gl.StencilFunc(StencilFunction.Equal, 1, 1);
				gl.StencilOp(StencilOp.Keep,StencilOp.Keep,StencilOp.Keep);
				gl.Enable(EnableCap.Blend);
				gl.BlendFunc(BlendingFactorSrc.SrcAlpha, BlendingFactorDest.OneMinusSrcAlpha);
				// Alpha here is TransparencyAmount/100.
				gl.Color4f(0f, 0f, 0f, transparencyAmount/100f);
				gl.PolygonMode(MaterialFace.Front, PolygonMode.Fill );
				gl.Begin(BeginMode.Polygon);
				gl.Vertex3f(-10000, -10000, 0);
				gl.Vertex3f(10000, -10000, 0);
				gl.Vertex3f(10000, 10000, 0);
				gl.Vertex3f(-10000, 10000, 0);
				gl.End();
				gl.Disable(EnableCap.Blend);
				gl.Disable(EnableCap.StencilTest);
			}
			gl.Enable(EnableCap.DepthTest);
		}

		/// <summary>
		/// Loads a new background from a bitmap file
		/// </summary>
		public void NewBackgroundBitmap(String filename)
		{
			// Reuses slot texNames[1], so the new image replaces the current background.
			LoadTextureFromFile(texNames[1], filename, (int)All.Linear);
			Invalidate();
		}

		/// <summary>
		/// Performs offscreen-rendering. Screen-rendering status is not affected.
		/// </summary>
		/// <param name="bitmap">Bitmap will be contain the image</param>
		public void OffScreenRendering(out Bitmap bitmap)
		{
			int width	= Width;
			int height	= Height;
			bitmap		= new Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			Graphics g = Graphics.FromImage(bitmap);

			PixelFormatDescriptor pfd = new PixelFormatDescriptor();
			pfd.dwFlags = PixelFormatDescriptorFlags.PFD_SUPPORT_OPENGL | 
						  PixelFormatDescriptorFlags.PFD_DRAW_TO_BITMAP;
			// Zero is the RGBA pixel type.
			pfd.PixelType = 0;
			pfd.ColorBits = 32;
			pfd.DepthBits = 16;
			pfd.StencilBits = 8;
             
			IntPtr hdc = g.GetHdc();
			int pixelformat = Windows.ChoosePixelFormat(hdc.ToInt32(), pfd);
			Windows.SetPixelFormat(hdc.ToInt32(), pixelformat, pfd);
			int hrc = wgl.CreateContext(hdc.ToInt32());
			wgl.MakeCurrent(hdc.ToInt32(), hrc);

			Focus();

			OpenGLSetup();

			// Display flags are captured and written back after DrawScene, so the on-screen
			// control keeps its settings.
			backgroundType	beforeBackgroundMode	= backgroundMode;
			shadowType		beforeShadowMode		= shadowMode;
			Boolean			beforeLabels			= showLabels;
			Boolean			beforeLegend			= showLegend;
			Boolean			beforeBoundingBox		= showBoundingBox;
			Boolean			beforeUCS				= showUCSIcon;
			Boolean			beforeProgress			= showProgress;

			DrawScene(false, false);

			backgroundMode	= beforeBackgroundMode;
			shadowMode		= beforeShadowMode;
			showLabels		= beforeLabels;
			showLegend		= beforeLegend;
			showBoundingBox	= beforeBoundingBox;
			showUCSIcon		= beforeUCS;
			showProgress	= beforeProgress;

			// The control's context is made current again before the temporary one is deleted.
			renderingContext.MakeCurrent();
			wgl.DeleteContext(hrc);
			g.Dispose();

			// OpenGL fills rows bottom-up, so the captured image is flipped to GDI orientation.
			bitmap.RotateFlip(RotateFlipType.Rotate180FlipX);
		}

		protected override void OpenGLSetup()
		{
			base.OpenGLSetup();

			LoadTextureFromResources(texNames[1], "background.jpg", (int)All.Linear);

			//Compute shadow matrix
			float[] platformLightPos ={ 0.0f, 500.0f, 0.0f, 0.0f };
			float[,] shadowPoints = {{ -100.0f, -400.0f, -100.0f}, 
									 { -100.0f, -400.0f, 100.0f}, 
									 {  100.0f, -400.0f, 100.0f}};
			MakeShadowMatrix(shadowPoints, platformLightPos, ref shadowMatrix);
		}
	}
}
