/*
 * Extends the base control with preset camera views, zoom-to-fit, progress and stress-legend
 * overlays, and selection by colour picking. Each preset view sets a rotation axis and angle in
 * radians, updates the camera and calls ZoomFit. ZoomFit rebuilds the drawing transform to get the
 * model's projected bounds and maps them through ZoomWindow. Selection runs across the mouse
 * handlers: mouse down stores the start point while a select mode is armed, mouse move updates the
 * rubber band, and mouse up reads back ID colours and applies the hits. Each entity's ID colour is
 * its list index, drawn by DrawSelectableEntities.
 */
using System;
using System.Collections;
using System.ComponentModel;

using OpenGL;
using Geometry;
using System.Drawing;
using System.Windows.Forms;

namespace openglFramework
{
	public class OpenGLControlStandard: OpenGLControl
	{
		/// <summary>
		/// Side, in pixels, of the area read back when a click has no width or height.
		/// </summary>
		[Category("Selection")]
		public int PickBoxSize
		{
			get { return pickBoxSize; }
			set { pickBoxSize = value; }
		}		
		private int pickBoxSize = 6;
		
		/// <summary>
		/// Percentage shown as 20 ticks of 5% each; the value is not clamped.
		/// </summary>
		private int progressBarValue;
		public int ProgressBarValue
		{
			get { return progressBarValue; }
			set { progressBarValue = value; }
		} 

		/// <summary>
		/// Convinence functions for quick setting of view
		/// </summary>
		public void FrontView()
		{
			rotAxis.x = 1;	rotAxis.y = 0; rotAxis.z = 0; rotAngle = 0;
			UpdateCameraQuat(false);
			ZoomFit();
		}
		public void TopView()
		{
			rotAxis.x = 1; rotAxis.y = 0; rotAxis.z = 0; rotAngle = MU.degToRad(90);
			UpdateCameraQuat(false);
			ZoomFit();
		}
		public void SideView()
		{
			rotAxis.x = 0; rotAxis.y = 1; rotAxis.z = 0; rotAngle = MU.degToRad(-90);
			UpdateCameraQuat(false);
			ZoomFit();
		}		
		public void ENView()
		{
			// Diagonal views normalise the axis before it is used as a rotation axis.
			rotAxis.x =  1; rotAxis.y = 1; rotAxis.z = 1;	rotAxis.Normalize();
			rotAngle = MU.degToRad(45);
			UpdateCameraQuat(false);
			ZoomFit();
		}
		public void ESView()
		{
			rotAxis.x = -1;	rotAxis.y = 1; rotAxis.z = 1; rotAxis.Normalize();
			rotAngle = MU.degToRad(-45);
			UpdateCameraQuat(false);
			ZoomFit();
		}
		public void WSView()
		{
			rotAxis.x = -1; rotAxis.y = 1; rotAxis.z = -1; rotAxis.Normalize();
			rotAngle = MU.degToRad(45);
			UpdateCameraQuat(false);
			ZoomFit();
		}		
		public void WNView()
		{
			rotAxis.x = 1; rotAxis.y = 1; rotAxis.z = -1; rotAxis.Normalize();
			rotAngle = MU.degToRad(-45);
			UpdateCameraQuat(false);
			ZoomFit();
		}		

		/// <summary>
		/// Rebuilds the projection and the same modelview chain used for drawing (translate,
		/// rotate, −90° about X, centre, scale), so each entity's BoundingRect measures the model
		/// as currently seen. The extremes start at MaxValue/MinValue so the first entity
		/// overwrites them; with no entities they stay at those values.
		/// </summary>
		protected void UpdateBoundingRect()
		{
			switch(projectionMode)
			{
				case projectionType.Parallel:
					SceneSetupOrtho3D();
						break;
				case projectionType.Perspective:
					SceneSetupPerispective3D();
						break;
			}
			
			OpenGL.gl.MatrixMode(OpenGL.MatrixMode.Modelview);
			OpenGL.gl.LoadIdentity();
			OpenGL.gl.Translatef(0.0f, 0.0f, zModel); 
			OpenGL.gl.Rotatef(MU.radToDeg(rotAngle), (float)rotAxis.x, (float)rotAxis.y, (float)rotAxis.z);
			OpenGL.gl.Rotatef(-90.0f, 1.0f, 0.0f, 0.0f);
			CenterTheModel();
			OpenGL.gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
			
			globalLeft		= float.MaxValue;
			globalBottom	= float.MaxValue;
			globalRight		= float.MinValue;
			globalTop		= float.MinValue;
			foreach(EntityStandard entity in entities)
			{
				entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
			}
		}

		public override void ZoomFit()
		{
			UpdateBoundingRect();
			ZoomWindow((int)globalLeft, (int)globalBottom, (int)globalRight, (int)globalTop);
			Invalidate();
		}
        
		/// <summary>
		/// ratio is world width per viewport pixel of the previous zoom. For example, a previous
		/// width of 1600 over an 800-wide viewport gives 2, so a box from x=100 to x=500 yields X =
		/// prev.X+200 and Width 800. Y uses the same ratio, so pixels are treated as square.
		/// </summary>
		public override void ZoomWindow(int x1, int y1, int x2, int y2)
		{
			NormalizeBox(ref x1, ref y1, ref x2, ref y2);
			float ratio			= prevZoomRect.Width / viewportRect.Width;
			zoomRect.X			= prevZoomRect.X		+ x1 * ratio;
			zoomRect.Y			= prevZoomRect.Y		+ y1 * ratio;
			zoomRect.Width		= (x2 - x1) * ratio;
			zoomRect.Height	= (y2 - y1) * ratio;
			Invalidate();
		}

		/// <summary>
		/// The progress bar stacks 20 ticks 7 units apart, starting 7 above y=16. Filled ticks are
		/// red and the rest translucent black. For example, value 50 gives 20*50/100 = 10 red
		/// ticks, and the black pass jumps 70 units and draws ticks 10 to 19.
		/// </summary>
		protected override void DrawProgressBar()
		{
			gl.Color3ub(50, 50, 50);
			if(progressBarValue > 0)
				DrawText(Width - 74, 178, "Working...");
			else
				DrawText(Width - 42, 178, "Idle");

			DrawText(Width - 75, 156, "100%");
			DrawText(Width - 63, 18, "0%");

			gl.Enable(EnableCap.Blend);
			gl.BlendFunc(BlendingFactorSrc.SrcAlpha, BlendingFactorDest.OneMinusSrcAlpha);

			//Draw red bars
			gl.Color4ub(220, 0, 0, 150);
			gl.PushMatrix();
			if(progressBarValue > 5)
			{
				for(int i=0; i<20*progressBarValue/100; i++)
				{
					gl.Translatef(0, 7, 0);

					drawProgressTick(Width - 40, 16);
				}
			}
			gl.PopMatrix();

			//Draw black bars
			gl.Color4ub(0, 0, 0, 63);
			gl.PushMatrix();
			int y = (20*progressBarValue/100);
			gl.Translatef(0, 7*y, 0);
			for(int i=y; i<20; i++)
			{
				gl.Translatef(0, 7, 0);

				drawProgressTick(Width - 40, 16);
			}
			gl.PopMatrix();

			gl.Disable(EnableCap.Blend);
		}

		/// <summary>
		/// Draws one 16x4 tick at x,y, one unit off the label depth.
		/// </summary>
		private void drawProgressTick(int x, int y)
		{
			gl.Begin(BeginMode.Polygon);
			gl.Vertex3i(x, y, (int)zLabels + 1);
			gl.Vertex3i(x + 16, y, (int)zLabels + 1);
			gl.Vertex3i(x + 16, y+4, (int)zLabels + 1);
			gl.Vertex3i(x, y+4, (int)zLabels + 1);
			gl.End();	
		}
		
		/// <summary>
		/// Clears current selection.
		/// </summary>
		public void ClearSelection()
		{
			foreach(EntityStandard entity in entities)
			{
				entity.Selected = false;
			}

			SynchronizeListbox();
			Invalidate();
		} 

		/// <summary>
		/// Select all entities.
		/// </summary>
		public void SelectAll()
		{
			foreach(EntityStandard entity in entities) 
			{
				entity.Selected = true; 
			}

			SynchronizeListbox();
			Invalidate();
		}

		private void SynchronizeListbox()
		{
		}  

		/// <summary>
		/// Handles mouse down
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseDown(MouseEventArgs e) 
		{
			// Pick mode takes precedence over box mode. Both set curPoint and lastPoint to the
			// press position, so a click without movement gives an empty box.
			if(e.Button == MouseButtons.Left && selectByPickButtonDown) 
			{
				action = actionType.SelectByPick;

				curPoint.x  = e.X;
				curPoint.y  = e.Y;
				lastPoint.x = curPoint.x;
				lastPoint.y = curPoint.y;
			}
			else if(e.Button == MouseButtons.Left && selectByBoxButtonDown) 
			{
				action = actionType.SelectByBox;
         
				curPoint.x  = e.X;
				curPoint.y  = e.Y;
				lastPoint.x = curPoint.x;
				lastPoint.y = curPoint.y;
			}
			base.OnMouseDown(e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			// Only box selection tracks the pointer; the box is redrawn on every move.
			if(action == actionType.SelectByBox)
			{
				curPoint.x = e.X;
				curPoint.y = e.Y;
				SelectionBoxOnStatusBar();
				Invalidate();
			}

			base.OnMouseMove(e);
		}

		/// <summary>
		/// Handles mouse up
		/// </summary>     
		protected override void OnMouseUp(MouseEventArgs e) 
		{
			if(action == actionType.SelectByPick || action == actionType.SelectByBox) 
			{
				// The back buffer read below must hold the index colours from
				// DrawSelectableEntities.
				DrawScene(true, true);
				ArrayList hits = new ArrayList();
            
				// Holding Ctrl keeps the current selection and toggles the hits instead of
				// replacing it.
				Boolean ctrlDown = (ModifierKeys & Keys.Control) == Keys.Control;
            
				//Unselect all
				if(!ctrlDown)
				{
					foreach(EntityStandard entity in entities)
					{
						entity.Selected = false;
					}
				}

				//find selection box
				int left   = (int)lastPoint.x,   right  = (int)curPoint.x;
				// Mouse y grows downward while OpenGL window y grows upward, so both corners are
				// flipped against Height.
				int bottom = Height - (int)lastPoint.y, top = Height - (int)curPoint.y;
				NormalizeBox(ref left, ref bottom, ref right, ref top);            

				// set the box at least one pixel in width
				int boxWidth   = right - left;
				int boxHeight = top - bottom;
				// A box with no width or height widens to pickBoxSize, centred on the click. For
				// example, x=300 with size 6 reads from 297 and covers 6 pixels.
				if(boxWidth < 1) 
				{  
					left =  left - pickBoxSize/2;
					boxWidth = pickBoxSize; 
				}
				if(boxHeight < 1) 
				{
					bottom = bottom - pickBoxSize/2;
					boxHeight = pickBoxSize; 
				}
				byte[] pixelBuffer = new byte[boxWidth*3*boxHeight];
				gl.ReadBuffer(ReadBufferMode.Back);
				// Alignment 1 packs rows with no padding, so width*3*height bytes exactly fits the
				// read.
				gl.PixelStorei(PixelStore.PackAlignment, 1);
				gl.ReadPixels(left,bottom,boxWidth,boxHeight,PixelFormat.Rgb, PixelType.UnsignedByte,pixelBuffer);
  
				// lastEntityID only skips repeats in adjacent pixels; hits.Contains removes the
				// rest.
				int lastEntityID = -1; //ignores repetitions caused by multiple hits on the same entity.
				int size = boxWidth*boxHeight;
  
				for(int idx = 0; idx < size; idx++) 
				{
					int baseIdx = idx * 3;
            
					// Reverses the DrawSelectableEntities encoding, for example R=44, G=1, B=0
					// gives 44+256 = 300. Values not below entities.Count are ignored.
					int selectionID = pixelBuffer[baseIdx] + (pixelBuffer[baseIdx+1] << 8) + (pixelBuffer[baseIdx+2] << 16);
                                                   
					//hit
					if(selectionID < entities.Count && selectionID != lastEntityID) 
					{ 
						if(!hits.Contains(selectionID)) 
							hits.Add(selectionID);
						lastEntityID = selectionID;
					}
				}

				// Pick mode keeps only the first hit found in scan order, which starts at the
				// box's bottom-left pixel.
				if(action == actionType.SelectByPick && hits.Count > 1) 
				{  
					//we need only nearest hit
					hits.RemoveRange(1, hits.Count-1);
				}

				if(ctrlDown) 
				{
					//selection toggle
					foreach(int hitIdx in hits) 
					{
						EntityStandard entity = (EntityStandard)entities[hitIdx];
						entity.Selected = !entity.Selected;
					}

					DrawScene(false, true);
				} 
				else 
				{ 
					//selection
					foreach(int hitIdx in hits) 
					{
						EntityStandard entity = (EntityStandard)entities[hitIdx];
						entity.Selected = true;
					}

					DrawScene(false, true);
				}

				SynchronizeListbox();
			}
			base.OnMouseUp(e);
		}

		/// <summary>
		/// Nine translucent swatches run from blue to red, 16 units apart. Each is one unit wider
		/// than the last (13 to 21) and extends leftward from x=45. Labels 50 to 250 sit every 35
		/// units.
		/// </summary>
		protected override void DrawLegend()
		{			
			gl.Enable(EnableCap.Blend);
			gl.BlendFunc(BlendingFactorSrc.SrcAlpha, BlendingFactorDest.OneMinusSrcAlpha);
			gl.Disable(EnableCap.Lighting);

			//Draw bars
			drawRect(45, Height - 206+2, 13, 13, Color.FromArgb(180, 0, 0, 255));
			drawRect(45, Height - 206+18, 14, 13, Color.FromArgb(180, 0, 127, 255));
			drawRect(45, Height - 206+34, 15, 13, Color.FromArgb(180, 0, 255, 255));
			drawRect(45, Height - 206+50, 16, 13, Color.FromArgb(180, 0, 255, 127));
			drawRect(45, Height - 206+66, 17, 13, Color.FromArgb(180, 0, 255, 0));
			drawRect(45, Height - 206+82, 18, 13, Color.FromArgb(180, 127, 255, 0));
			drawRect(45, Height - 206+98, 19, 13, Color.FromArgb(180, 255, 255, 0));
			drawRect(45, Height - 206+114, 20, 13, Color.FromArgb(180, 255, 127, 0));
			drawRect(45, Height - 206+130, 21, 13, Color.FromArgb(180, 255, 0, 0));

			gl.Disable(EnableCap.Blend);

			gl.Color3ub(255, 255, 255);

			//Draw title
			DrawBoldText(25, Height - 36, "Stress level (MPa)");

			//Draw text
			DrawText(53, Height - 207 + 140, "250");
			DrawText(53, Height - 207 + 105, "200");
			DrawText(53, Height - 207 + 70, "150");
			DrawText(53, Height - 207 + 35, "100");
			DrawText(53, Height - 207 + 0, "50");
		}

		/// <summary>
		/// The rectangle grows to the left of x (x−width to x) and upward from y.
		/// </summary>
		private void drawRect( int x, int y, int width, int height, Color color)
		{      
			gl.Color4ub(color.R, color.G, color.B, color.A);

			gl.Begin(BeginMode.Polygon);
			gl.Vertex3i( x, y, (int)zLabels+1);
			gl.Vertex3i( x, y + height, (int)zLabels+1);
			gl.Vertex3i( x - width, y + height, (int)zLabels+1);
			gl.Vertex3i( x - width, y, (int)zLabels+1);
			gl.End();
		}

		/// <summary>
		/// Each entity's colour is its index in entities, split into R, G and B from low byte to
		/// high. This gives up to 2^24 distinct IDs, and the index must match what OnMouseUp
		/// decodes. Lighting is off so shading cannot alter the ID colours.
		/// </summary>
		protected override void DrawSelectableEntities()
		{           
			gl.Disable( EnableCap.Lighting );
			int id = 0;
			foreach(EntityStandard entity in entities)
			{
				// For example, index 300 gives R=44, G=1, B=0.
				Color idColor = Color.FromArgb(0, id%256, (id>>8)%256, (id>>16)%256);
            
				entity.DrawForSelection(idColor);
				id++;
			}
		}

		protected override void DrawSelectionBox()
		{
			// Same corner mapping as OnMouseUp, so the drawn box matches the area that will be
			// read.
			int left = (int)curPoint.x,   right  = (int)lastPoint.x;
			int bottom = Height - (int)curPoint.y, top = Height - (int)lastPoint.y;
			NormalizeBox(ref left, ref bottom, ref right, ref top);

			gl.Enable(EnableCap.Blend);
			gl.BlendFunc(BlendingFactorSrc.SrcAlpha, BlendingFactorDest.OneMinusSrcAlpha);
			gl.Color4ub(0, 127, 0, 140);
			
			// Culling is off so the fill shows whatever winding the box ends up with.
			gl.Disable(EnableCap.CullFace);
			gl.PolygonMode( MaterialFace.Front, PolygonMode.Fill );
            
			gl.Begin(BeginMode.Polygon);
			DrawBox(left, bottom, right, top, 0);
			gl.End();
			gl.Disable(EnableCap.Blend);

			// A dashed white outline is drawn over the translucent green fill.
			gl.Color3ub(255, 255, 255);
			gl.LineStipple(1, 0x0F0F);
			gl.Enable(EnableCap.LineStipple);
			gl.Begin(BeginMode.LineLoop);
			DrawBox(left, bottom, right, top, 1);
			gl.End();
			gl.Disable(EnableCap.LineStipple);
		}
	}
}
