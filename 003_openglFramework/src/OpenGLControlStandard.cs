/*
 * Adds colour-coded picking, overlay drawing, preset camera views and zoom history to a base
 * OpenGL control. For picking, each entity is drawn in a colour that encodes its dictionary key.
 * On mouse up, the back-buffer pixels under a click or a dragged box are read back and decoded to
 * keys, and those entities are marked selected. In pick mode, hits on Quads and Line entities are
 * widened to the Series groups that contain them. After each selection change, SynchronizeListbox
 * rebuilds the shared SelectedEntityIDs and SelectedEntityNodeIDs lists from the Selected flags.
 * Every preset view sets an axis-angle rotation and ends in ZoomFit, which recomputes the scene
 * extents and zooms; when Isreplay is set, it instead steps back through the stack of earlier zoom
 * rectangles.
 */
using System;
using Geometry;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace openglFramework
{
    // Derives from OpenGLControl and adds selection of entities by pick or by box,
    // preset camera views, a stress legend, a progress bar and zooming.

    public class OpenGLControlStandard : OpenGLControl
    {
        /// <summary>
        /// Size in pixels of the square read back when a click or drag leaves the selection box
        /// with zero width or height; OnMouseUp centres that square on the point.
        /// </summary>
        private int pickBoxSize = 6;

        public OpenGLControlStandard()
            : base()
        {

        }

        //Clear Selection
        public void ClearSelection()
        {
            // Every value in entities is cast to EntityStandard, so an entity of any other type
            // makes this throw InvalidCastException; the same cast appears in each loop over
            // entities in this class.
            foreach (int key in this.entities.Keys)
            {
                Entity entity;
                entities.TryGetValue(key, out entity);
                EntityStandard es = (EntityStandard)entity;
                es.Selected = false;
            }
            // Must run after the flags change, because it rebuilds the ID lists by reading
            // Selected; Invalidate then repaints with the cleared highlight.
            SynchronizeListbox();
            this.Invalidate();
        }
        [CategoryAttribute("Selection")]
        public int PickBoxSize
        {
            get { return pickBoxSize; }
            set { pickBoxSize = value; }
        }
        protected void UpdateBoundingRect()
        {
            // Rebuilds the projection and modelview state for the current camera: translate by
            // zModel, rotate by the camera axis-angle, then a fixed -90 degrees about X, then
            // centre and scale. This runs before each entity reports its extents.
            switch (projectionMode)
            {
                case projectionType.Parallel:
                    SceneSetupOrtho3D();
                    break;
                case projectionType.Perspective:
                    SceneSetupPerispective3D();
                    break;
            }

            // rotAngle is held in radians, as the preset views set it through MU.degToRad, and is
            // converted back here because Rotatef takes degrees.
            OpenGL.gl.MatrixMode(OpenGL.GL_MODELVIEW);
            OpenGL.gl.LoadIdentity();
            OpenGL.gl.Translatef(0.0f, 0.0f, zModel);
            OpenGL.gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);
            OpenGL.gl.Rotatef(-90, 1f, 0, 0);
            CenterTheModel();
            OpenGL.gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
            // Starts with the minimums at float.MaxValue and the maximums at float.MinValue, so
            // the first extent an entity reports replaces them; with no entities they stay at
            // these extremes.
            globalLeft = float.MaxValue;
            globalBottom = float.MaxValue;
            globalRight = float.MinValue;
            globalTop = float.MinValue;

            foreach (int key in this.entities.Keys)
            {
                Entity entity;
                entities.TryGetValue(key, out entity);
                EntityStandard es = (EntityStandard)entity;
                // Each entity receives all four globals by ref and can widen them; ZoomFit then
                // reads the combined rectangle.
                es.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);

            }


        }

        //Draw polygon elements
        protected override void DrawSelectableEntities()
        {
            // Lighting is switched off so each pick colour is written unshaded and reads back as
            // the exact key bytes in OnMouseUp.
            OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
            foreach (int key in this.entities.Keys)
            {
                Entity entity;
                entities.TryGetValue(key, out entity);
                EntityStandard es = (EntityStandard)entity;
                // Splits the key into bytes, low byte to red, next to green, next to blue, with
                // alpha 0. For example, key 300 gives R=44, G=1, B=0, and OnMouseUp rebuilds 44 +
                // (1 << 8) = 300. Keys above 2^24 - 1 wrap and would decode to a smaller ID.
                Color colorWord = Color.FromArgb(0, key % 256, (key >> 8) % 256, (key >> 16) % 256);
                es.DrawForSelection(colorWord);
            }
        }

        protected override void DrawSelectionBox()
        {
            // Mouse coordinates grow downward, so each y is flipped with Height - y into the
            // bottom-up window coordinates used for drawing the box.
            int boxX = (int)curPoint.x;
            int boxY = this.Height - (int)curPoint.y;
            int lX = (int)lastPoint.x;
            int lY = this.Height - (int)lastPoint.y;
            NormalizeBox(ref boxX, ref boxY, ref lX, ref lY);
            // First pass is a translucent green fill (alpha 140 of 255) with standard alpha
            // blending; culling is off so the quad shows whichever way its corners wind.
            OpenGL.gl.Enable(OpenGL.GL_BLEND);
            OpenGL.gl.BlendFunc(OpenGL.GL_SRC_ALPHA, OpenGL.GL_ONE_MINUS_SRC_ALPHA);
            OpenGL.gl.Color4ub(0, 127, 0, 140);
            OpenGL.gl.Disable(OpenGL.GL_CULL_FACE);
            OpenGL.gl.PolygonMode(OpenGL.GL_FRONT_AND_BACK, OpenGL.GL_FILL);
            OpenGL.gl.Begin(OpenGL.GL_QUADS);
            DrawBox(boxX, boxY, lX, lY, 0);
            OpenGL.gl.End();
            OpenGL.gl.Disable(OpenGL.GL_BLEND);
            // Second pass outlines the same corners in white with stippled lines on top of the
            // fill; DrawBox is called with 1 here and 0 for the fill quad.
            OpenGL.gl.Color3ub(255, 255, 255);
            // dashed lines: the select box
            OpenGL.gl.LineStipple(1, 0xF0F); // dash & dot
            OpenGL.gl.Enable(OpenGL.GL_LINE_STIPPLE);
            OpenGL.gl.Begin(OpenGL.GL_LINES);
            DrawBox(boxX, boxY, lX, lY, 1);
            OpenGL.gl.End();
            OpenGL.gl.Disable(OpenGL.GL_LINE_STIPPLE);

        }
        /// <summary>
        /// Percentage read by DrawProgressBar. The setter does not invalidate, so a new value shows
        /// only at the next repaint.
        /// </summary>
        int progressBarValue = 0;
        public int ProgressBarValue
        {
            get { return progressBarValue; }
            set { progressBarValue = value; }
        }

        /// <summary>
        /// Draws a column of 20 ticks spaced 7 units apart, with the filled count 20 * value / 100
        /// in integer arithmetic; value 37 gives 740 / 100 = 7 red ticks followed by 13 translucent
        /// grey ones. Any value above zero shows "Working...", otherwise "Idle".
        /// </summary>
        protected override void DrawProgressBar()
        {
            // standard text color
            OpenGL.gl.Color3ub(50, 50, 50);

            if (progressBarValue > 0)
                DrawText(Width - 74, 178, "Working...");
            else
                DrawText(Width - 42, 178, "Idle");

            DrawText(Width - 75, 156, "100%");
            DrawText(Width - 63, 018, "0%");

            OpenGL.gl.Enable(OpenGL.GL_BLEND);
            OpenGL.gl.BlendFunc(OpenGL.GL_SRC_ALPHA, OpenGL.GL_ONE_MINUS_SRC_ALPHA);

            // first the filled ticks
            OpenGL.gl.Color4ub(220, 0, 0, 150);
 
            
            // The loop translates cumulatively, 7 units per tick before drawing, so the first tick
            // sits at y = 16 + 7. Push and Pop keep that offset out of the later drawing.
            OpenGL.gl.PushMatrix();
            // For values 1 to 4 the integer tick count is 0 anyway; this test also leaves out
            // value 5, whose count is 1.
            if (progressBarValue > 5)
            {
                for (int tick = 0; tick < 20 * progressBarValue / 100; tick++)
                {
                    OpenGL.gl.Translatef(0, 7, 0);
                    drawProgressTick(Width - 40, 16);
                }
            }
            OpenGL.gl.PopMatrix();

            // now the transparent, unfilled ticks
            OpenGL.gl.Color4ub(0, 0, 0, 63);
            OpenGL.gl.PushMatrix();
            int filled_ticks = 20 * progressBarValue / 100;
            // Jumps past the filled ticks in one translation, so the unfilled ticks continue the
            // same column from index filled_ticks up to 19.
            OpenGL.gl.Translatef(0, 7 * filled_ticks, 0);
            for (int tick = filled_ticks; tick < 20; tick++)
            {
                OpenGL.gl.Translatef(0, 7, 0);
                drawProgressTick(Width - 40, 16);
            }
            OpenGL.gl.PopMatrix();

            OpenGL.gl.Disable(OpenGL.GL_BLEND);
        }

        /// <summary>
        /// Draws a 16 by 4 quad at (x, y), shifted by the current translation, at depth zLabels + 1
        /// truncated to an integer; the colour comes from the caller.
        /// </summary>
        void drawProgressTick(int x, int y)
        {
            OpenGL.gl.Begin(OpenGL.GL_QUADS);
            {
                OpenGL.gl.Vertex3i(x, y, (int)zLabels + 1);
                OpenGL.gl.Vertex3i(x + 16, y, (int)zLabels + 1);
                OpenGL.gl.Vertex3i(x + 16, y + 4, (int)zLabels + 1);
                OpenGL.gl.Vertex3i(x, y + 4, (int)zLabels + 1);
            }
            OpenGL.gl.End();
        }

        /// <summary>
        /// Draws nine translucent swatches (alpha 180) from blue at the bottom to red at the top.
        /// Their y offsets step by 16 from Height - 204, and each is 13 high. The widths grow from
        /// 13 to 21, and drawRect extends leftward from x = 24, so the bars share a right edge and
        /// grow to the left. Value labels at x = 32 sit to the right.
        /// </summary>
        protected override void DrawLegend()
        {
            OpenGL.gl.Enable(OpenGL.GL_BLEND);
            OpenGL.gl.BlendFunc(OpenGL.GL_SRC_ALPHA, OpenGL.GL_ONE_MINUS_SRC_ALPHA);
            OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
            //Color : blue

            drawRect(24, Height - 206 + 2, 13, 13, Color.FromArgb(180, 0, 0, 255));
            //Color : azure
            drawRect(24, Height - 206 + 18, 14, 13, Color.FromArgb(180, 0, 127, 255));
            //Color : cyan
            drawRect(24, Height - 206 + 34, 15, 13, Color.FromArgb(180, 0, 255, 255));
            //Color : spring green
            drawRect(24, Height - 206 + 50, 16, 13, Color.FromArgb(180, 0, 255, 127));
            //Color : green
            drawRect(24, Height - 206 + 66, 17, 13, Color.FromArgb(180, 0, 255, 0));
            //Color : chartreuse
            drawRect(24, Height - 206 + 82, 18, 13, Color.FromArgb(180, 127, 255, 0));
            //Color : yellow
            drawRect(24, Height - 206 + 98, 19, 13, Color.FromArgb(180, 255, 255, 0));
            //Color : orange
            drawRect(24, Height - 206 + 114, 20, 13, Color.FromArgb(180, 255, 127, 0));
            //Color : red
            drawRect(24, Height - 206 + 130, 21, 13, Color.FromArgb(180, 255, 0, 0));
            OpenGL.gl.Disable(OpenGL.GL_BLEND);
            // The legend title colour is each channel of the bottom background colour subtracted
            // from 255.
            OpenGL.gl.Color3f(255 - backgroundBottomColor.R, 255 - backgroundBottomColor.G, 255 - backgroundBottomColor.B);
            DrawBoldText(4, Height - 36, TypeNote);
            // The nine swatches are the colours Node.ColorInterpolation gives at the ends of its
            // eight bands, so each is labelled min + (max - min) * k / 8. For min 0 and max 80
            // the labels read 0, 10, ... 80 from bottom to top.
            double stress9 = _stressMin + (_stressMax - _stressMin) * 8d / 8d;
            // Labels go from the top swatch down and are printed with three decimals. Their
            // offsets (125, 111, 94 ... 0) roughly follow the swatch offsets (130, 114, 98 ... 2)
            // rather than stepping by a fixed amount.
            DrawText(32, Height - 207 + 125, (stress9).ToString("0.000"));
            double stress8 = _stressMin + (_stressMax - _stressMin) * 7d / 8d;
            DrawText(32, Height - 207 + 111, (stress8).ToString("0.000"));
            double stress7 = _stressMin + (_stressMax - _stressMin) * 6d / 8d;
            DrawText(32, Height - 207 + 94, (stress7).ToString("0.000"));
            double stress6 = _stressMin + (_stressMax - _stressMin) * 5d / 8d;
            DrawText(32, Height - 207 + 78, (stress6).ToString("0.000"));
            double stress5 = _stressMin + (_stressMax - _stressMin) * 4d / 8d;
            DrawText(32, Height - 207 + 62, (stress5).ToString("0.000"));
            double stress4 = _stressMin + (_stressMax - _stressMin) * 3d / 8d;
            DrawText(32, Height - 207 + 47, (stress4).ToString("0.000"));
            double stress3 = _stressMin + (_stressMax - _stressMin) * 2d / 8d;
            DrawText(32, Height - 207 + 31, (stress3).ToString("0.000"));
            double stress2 = _stressMin + (_stressMax - _stressMin) * 1d / 8d;
            DrawText(32, Height - 207 + 16, (stress2).ToString("0.000"));
            double stress1 = _stressMin;
            DrawText(32, Height - 207, (stress1).ToString("0.000"));
        }

        /// <summary>
        /// x is the right edge: the vertices run from x to x - width. The colour's alpha is passed
        /// through, so the fill is translucent only while the caller has blending on, as DrawLegend
        /// does.
        /// </summary>
        void drawRect(int x, int y, int width, int height, Color color)
        {
            OpenGL.gl.Color4ub(color.R, color.G, color.B, color.A);
            OpenGL.gl.Begin(OpenGL.GL_QUADS);
            {
                OpenGL.gl.Vertex3i(x, y, (int)zLabels + 1);
                OpenGL.gl.Vertex3i(x, y + height, (int)zLabels + 1);
                OpenGL.gl.Vertex3i(x - width, y + height, (int)zLabels + 1);
                OpenGL.gl.Vertex3i(x - width, y, (int)zLabels + 1);
            }
            OpenGL.gl.End();
        }


        protected override void DrawBoldText()
        {
            // Places TypeNote at x = 25, whereas DrawLegend draws the same text at x = 4; both use
            // Height - 36.
            DrawBoldText(25, Height - 36, TypeNote);
        }

        /// <summary>
        /// Both points are set to the press position, so a click released without moving yields a
        /// zero-size box, which OnMouseUp widens to pickBoxSize. If both selection flags are set,
        /// pick mode wins because it is tested first.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            // manage the selection
            if ((e.Button == MouseButtons.Left) && (selectByPickButtonDown))
            {
                action = actionType.SelectByPick;
                curPoint.x = e.X; curPoint.y = e.Y;
                lastPoint.x = curPoint.x; lastPoint.y = curPoint.y;
            }
            else if ((e.Button == MouseButtons.Left) && (selectByBoxButtonDown))
            {
                action = actionType.SelectByBox;
                curPoint.x = e.X; curPoint.y = e.Y;
                lastPoint.x = curPoint.x; lastPoint.y = curPoint.y;
            }

            // Called after action is set, so the base handler already sees the selection mode.
            base.OnMouseDown(e);

        }

        /// <summary>
        /// Only box mode tracks the cursor; in pick mode curPoint stays at the press point, keeping
        /// the region a single point.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            // manage the selection
            if (action == actionType.SelectByBox)
            {
                curPoint.x = e.X;
                curPoint.y = e.Y;
                SelectionBoxOnStatusBar();
                // Each move repaints so DrawSelectionBox shows the box from lastPoint to the new
                // curPoint.
                this.Invalidate();      // redraw selection box
            }

            base.OnMouseMove(e);
        }

        /// <summary>
        /// Renders the pick pass and reads the pixels under the box. It decodes them to entity
        /// keys, updates the Selected flags and redraws normally. Finally it rebuilds the ID lists.
        /// </summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {


            if (action == actionType.SelectByPick || action == actionType.SelectByBox)
            {

                // draw the entities using the "selection" draw method
                DrawScene(true, true);

                // groupIds collects SeriesList keys, while beamIds and trussIds collect element
                // IDs; all three are filled only in pick mode. selectedIDs holds the decoded
                // entity keys.
                List<int> groupIds = new List<int>();
                List<int> beamIds = new List<int>();
                List<int> trussIds = new List<int>();
                ArrayList selectedIDs = new ArrayList();

                bool onlyOne = false;
                if (action == actionType.SelectByPick)
                {
                    onlyOne = true;
                }

                // With Control held, hits toggle their current state and the existing selection is
                // kept; without it every flag is cleared first, and hits are then set to true.
                bool extended = ((ModifierKeys & Keys.Control) == Keys.Control);
                if (!extended)
                {
                    foreach (int key in this.entities.Keys)
                    {
                        Entity entity;
                        entities.TryGetValue(key, out entity);
                        EntityStandard es = (EntityStandard)entity;
                        es.Selected = false;
                    }
                }
                // Builds the box in bottom-up window coordinates from the press point (lastPoint)
                // and the release point (curPoint), then passes it through NormalizeBox.
                int boxM = (int)lastPoint.x;
                int boxW = (int)curPoint.x;
                int boxN = this.Height - (int)lastPoint.y;
                int boxH = this.Height - (int)curPoint.y;
                NormalizeBox(ref boxM, ref boxN, ref boxW, ref boxH);
                int rWidth = boxW - boxM, rHeight = boxH - boxN;
                // A zero-width box becomes pickBoxSize wide around the point: with size 6 and x =
                // 100, the read covers x 97 to 102. Height is handled the same way.
                if (rWidth < 1)
                {
                    boxM -= pickBoxSize / 2;
                    rWidth = pickBoxSize;
                }
                if (rHeight < 1)
                {
                    boxN -= pickBoxSize / 2;
                    rHeight = pickBoxSize;
                }

                // read color information from color buffer
                Byte[] pixels = new Byte[(rWidth) * (3) * (rHeight)];
                // Saves the client pixel-store state so the alignment change below is undone by
                // PopClientAttrib.
                OpenGL.gl.PushClientAttrib(OpenGL.GL_CLIENT_ALL_ATTRIB_BITS);
                OpenGL.gl.ReadBuffer(OpenGL.GL_BACK_LEFT);
                // Alignment 1 keeps rows unpadded so the data fits the 3-bytes-per-pixel buffer
                // exactly; a 6-pixel row is 18 bytes, which 4-byte alignment would pad to 20.
                OpenGL.gl.PixelStorei(OpenGL.GL_PACK_ALIGNMENT, 1);
                // return values between 0 and 255 (included) scaling has already occured
                OpenGL.gl.ReadPixels(boxM, boxN, rWidth, rHeight,
                    OpenGL.GL_RGB, OpenGL.GL_UNSIGNED_BYTE, pixels);
                // restore states
                OpenGL.gl.PopClientAttrib();

                // convert color to ID and select entities
                // each entity has an ID (0 to 2^24)  which is painted in its "selectable" color
                // as RGB=(ID & 0xFF, ID >> 8 & 0xFF, ID >> 16 & 0xFF)
                // when we read back the colors, the ID for each pixel is  
                // ID = R | G << 8 | B << 16
                int pixelN = 3 * rWidth * rHeight;
                // prevID skips runs of the same ID in consecutive pixels. IDs at or above
                // entities.Count are ignored; ID 0 can pass this test.
                int prevID = -1;
                if (onlyOne == false)
                {
                    // Box mode records each distinct decoded ID directly, with no group expansion.
                    for (int i = 0; i < pixelN; i += 3)
                    {
                        int ID = pixels[i] + (pixels[i + 1] << 8) + (pixels[i + 2] << 16);
                        if (ID < entities.Count && ID != prevID)
                        {

                            if (!selectedIDs.Contains(ID)) { selectedIDs.Add(ID); }
                            prevID = ID;
                        }

                    }
                }
                else
                {
                    // Pick mode scans every pixel of the square, so several entities may be hit;
                    // each hit is expanded separately.
                    for (int i = 0; i < pixelN; i += 3)
                    {
                        int ID = pixels[i] + (pixels[i + 1] << 8) + (pixels[i + 2] << 16);
                        if (ID < entities.Count && ID != prevID)
                        {
                            prevID = ID;
                            if (entities.ContainsKey(ID))
                            {

                                // A Quads hit adds the key of every Series whose CellList or
                                // ShellList has an item with the same CellID as the quad's cell.
                                // The quad's own key is not added to selectedIDs.
                                EntityStandard es = (EntityStandard)entities[ID];
                                if (es.GetType() == typeof(Quads))
                                {
                                    Quads q = (Quads)es;
                                    foreach (int ser in SeriesList.Keys)
                                    {
                                        Series series;
                                        SeriesList.TryGetValue(ser, out series);
                                        foreach (Cell cellt in series.CellList)
                                        {
                                            if (cellt.CellID == q.Cell.CellID)
                                            {
                                                if (!groupIds.Contains(ser))
                                                {
                                                    groupIds.Add(ser);
                                                }
                                            }
                                        }
                                        foreach (Shell shell in series.ShellList)
                                        {
                                            if (shell.CellID == q.Cell.CellID)
                                            {
                                                if (!groupIds.Contains(ser))
                                                {
                                                    groupIds.Add(ser);
                                                }
                                            }
                                        }

                                    }
                                }
                                else if (es.GetType() == typeof(Line))
                                {
                                    // A Line hit matches LineID against TrussID and BeamID in
                                    // every Series. Each match records the element ID and its
                                    // Series key, so the expansion later touches only those
                                    // trusses or beams, not the whole Series.
                                    Line li = (Line)es;
                                    foreach (int ser in SeriesList.Keys)
                                    {
                                        Series series;
                                        SeriesList.TryGetValue(ser, out series);
                                        foreach (Truss truss in series.TrussList)
                                        {
                                            if (truss.TrussID == li.LineID)
                                            {
                                                if (!trussIds.Contains(truss.TrussID))
                                                {
                                                    trussIds.Add(truss.TrussID);
                                                    if (!groupIds.Contains(ser)) groupIds.Add(ser);
                                                }
                                            }
                                        }
                                        foreach (Beam beam in series.BeamList)
                                        {
                                            if (beam.BeamID == li.LineID)
                                            {
                                                if (!beamIds.Contains(beam.BeamID))
                                                {
                                                    beamIds.Add(beam.BeamID);
                                                    if (!groupIds.Contains(ser)) groupIds.Add(ser);
                                                }
                                            }
                                        }
                                    }
                                }
                                else if (!selectedIDs.Contains(ID)) { selectedIDs.Add(ID); }

                            }
                        }
                    }
                }


                // select the entities corresponding to these ids
                // only deselect if the control key is not pressed
                if (action == actionType.SelectByPick && selectedIDs.Count > 1)
                {
                    selectedIDs.RemoveRange(1, selectedIDs.Count - 1); // ouch! OK if we have only one selection
                }
                // Toggles every cell and shell of each hit Series and only the beams and trusses
                // whose IDs were recorded. Each element is looked up in entities through its
                // CellInEntitiesID, BeamInEntitiesID or TrussInEntitiesID; missing keys are
                // skipped.
                if (extended)
                {
                    foreach (int numper in groupIds)
                    {
                        foreach (Cell cellt in SeriesList[numper].CellList)
                        {
                            if (entities.ContainsKey(cellt.CellInEntitiesID))
                            {
                                EntityStandard es = (EntityStandard)entities[cellt.CellInEntitiesID];
                                es.Selected = !es.Selected;
                            }
                        }
                        foreach (Shell shell in SeriesList[numper].ShellList)
                        {
                            if (entities.ContainsKey(shell.CellInEntitiesID))
                            {
                                EntityStandard es = (EntityStandard)entities[shell.CellInEntitiesID];
                                es.Selected = !es.Selected;
                            }
                        }
                        foreach (Beam beam in SeriesList[numper].BeamList)
                        {
                            foreach (int t in beamIds)
                            {
                                if (t == beam.BeamID)
                                    if (entities.ContainsKey(beam.BeamInEntitiesID))
                                    {
                                        EntityStandard es = (EntityStandard)entities[beam.BeamInEntitiesID];
                                        es.Selected = !es.Selected;
                                    }
                            }
                        }
                        foreach (Truss truss in SeriesList[numper].TrussList)
                        {
                            foreach (int t in trussIds)
                            {
                                if (t == truss.TrussID)
                                    if (entities.ContainsKey(truss.TrussInEntitiesID))
                                    {
                                        EntityStandard es = (EntityStandard)entities[truss.TrussInEntitiesID];
                                        es.Selected = !es.Selected;
                                    }
                            }
                        }
                    }
                    // Toggles directly hit entities; in pick mode at most one remains after the
                    // trim above.
                    foreach (int i in selectedIDs)
                    {
                        if (!entities.ContainsKey(i)) continue;
                        EntityStandard es = (EntityStandard)entities[i];
                        es.Selected = !es.Selected;
                    }
                    DrawScene(false, true); // no repicking of the entities
                }
                else
                {
                    // Same traversal as the Control branch, but it sets Selected to true. It also
                    // assigns Color.Yellow to SelectedColor on the EntityStandard type, not on one
                    // instance.
                    foreach (int numper in groupIds)
                    {
                        foreach (Cell cellt in SeriesList[numper].CellList)
                        {
                            if (entities.ContainsKey(cellt.CellInEntitiesID))
                            {
                                EntityStandard es = (EntityStandard)entities[cellt.CellInEntitiesID];
                                EntityStandard.SelectedColor = Color.Yellow;
                                es.Selected = true;
                            }
                        }
                        foreach (Shell shell in SeriesList[numper].ShellList)
                        {
                            if (entities.ContainsKey(shell.CellInEntitiesID))
                            {
                                EntityStandard es = (EntityStandard)entities[shell.CellInEntitiesID];
                                EntityStandard.SelectedColor = Color.Yellow;
                                es.Selected = true;
                            }
                        }
                        foreach (Beam beam in SeriesList[numper].BeamList)
                        {
                            foreach (int t in beamIds)
                            {

                                if (t == beam.BeamID)
                                    if (entities.ContainsKey(beam.BeamInEntitiesID))
                                    {
                                        EntityStandard es = (EntityStandard)entities[beam.BeamInEntitiesID];
                                        EntityStandard.SelectedColor = Color.Yellow;
                                        es.Selected = true;
                                    }
                            }
                        }
                        foreach (Truss truss in SeriesList[numper].TrussList)
                        {
                            foreach (int t in trussIds)
                            {
                                if (t == truss.TrussID)
                                    if (entities.ContainsKey(truss.TrussInEntitiesID))
                                    {
                                        EntityStandard es = (EntityStandard)entities[truss.TrussInEntitiesID];
                                        EntityStandard.SelectedColor = Color.Yellow;
                                        es.Selected = true;
                                    }
                            }
                        }
                    }
                    foreach (int i in selectedIDs)
                    {
                        if (!entities.ContainsKey(i)) continue;
                        EntityStandard es = (EntityStandard)entities[i];
                        EntityStandard.SelectedColor = Color.Yellow;
                        es.Selected = true;
                    }
                    DrawScene(false, true); // no repicking of the entities    
                }
                // Rebuilds the ID lists from the Selected flags just changed.
                SynchronizeListbox();
            }

            // Called last, after the selection work, whatever the action was.
            base.OnMouseUp(e);
        }

        public void SelectAll()
        {
            // Marks every entity selected, then rebuilds the lists and repaints, mirroring
            // ClearSelection.
            foreach (int key in this.entities.Keys)
            {
                Entity entity;
                entities.TryGetValue(key, out entity);
                EntityStandard es = (EntityStandard)entity;
                es.Selected = true;
            }
            SynchronizeListbox();
            this.Invalidate();

        }

        #region listbox
        /// <summary>
        /// Rebuilds the lists from scratch on each call by walking entities in key order. Types are
        /// matched by full name, so only exact Quads, Line and Group entities are listed and
        /// counted. Other selected types are left out. Node IDs are added without a duplicate
        /// check, so a node shared by two selected entities appears twice.
        /// </summary>
        private void SynchronizeListbox()
        {
            SelectedEntityIDs.Clear();
            SelectedEntityNodeIDs.Clear();
            SelectEtNum = 0;
            foreach (int key in this.entities.Keys)
            {
                Entity entity;
                entities.TryGetValue(key, out entity);
                EntityStandard es = (EntityStandard)entity;
                if (es.Selected)
                {
                    Type entityType = es.GetType();
                    // A quad contributes its cell's CellID and the NodeID of every node in that
                    // cell's NodeList.
                    if (entityType.FullName == "openglFramework.Quads")
                    {
                        Quads q = (Quads)es;
                        SelectedEntityIDs.Add(q.Cell.CellID);
                        SelectEtNum += 1;
                        foreach (Node n in q.Cell.NodeList)
                        {
                            SelectedEntityNodeIDs.Add(n.NodeID);
                        }
                    }
                    else if (entityType.FullName == "openglFramework.Line")
                    {
                        Line g = (Line)es;
                        SelectedEntityIDs.Add(g.LineID);
                        SelectEtNum += 1;
                        SelectedEntityNodeIDs.Add(g.Begiannode.NodeID);//梁的索引值理顺到开始节点里
                        SelectedEntityNodeIDs.Add(g.Endnode.NodeID);  //与壳相同，添加结束节点，方便选中连接该节点的单元
                        // Beam elements also list their reference node, so a selected beam adds
                        // three node IDs and any other line adds two.
                        if (g.ElemType == ElementType.BEAM_ELEMENTS)
                        {
                            SelectedEntityNodeIDs.Add(g.Refernode.NodeID);
                        }
                    }
                    else if (entityType.FullName == "openglFramework.Group")
                    {
                        // A Group contributes its EntityID and its begin, end and reference node
                        // IDs.
                        Group gr = (Group)es;
                        SelectedEntityIDs.Add(gr.EntityID);
                        SelectEtNum += 1;
                        SelectedEntityNodeIDs.Add(gr.BegainNodeID);
                        SelectedEntityNodeIDs.Add(gr.EndNodeID);
                        SelectedEntityNodeIDs.Add(gr.ReferNodeID);
                    }
                }
            }
        }
        #endregion

        #region DefaultView
        // extra actions for moving the viewpoint
        public void FrontView()
        {
            // Zero angle leaves only the fixed -90 degree turn about X applied in
            // UpdateBoundingRect. Each preset stores an axis and an angle in radians, updates the
            // camera quaternion, and fits the model to the window.
            rotAxis.x = 1.0f; rotAxis.y = 0.0f; rotAxis.z = 0.0f;
            rotAngle = 0.0f;
            UpdateCameraQuat(false);
            ZoomFit();
        }
        public void BackView()
        {
            // A half turn about Y shows the model from the opposite side to FrontView.
            rotAxis.x = 0.0f; rotAxis.y = 1.0f; rotAxis.z = 0.0f;
            rotAngle = MU.degToRad(180);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void WSView()
        {
            // The axis (0.7, -0.7, -0.2) has length about 1.01, so Normalize scales it to about
            // (0.693, -0.693, -0.198) before the 45 degree turn; the other three diagonal views
            // only flip signs.
            rotAxis.x = 0.7f; rotAxis.y = -0.7f; rotAxis.z = -0.2f;
            rotAxis.Normalize();
            rotAngle = MU.degToRad(45);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void ESView()
        {
            rotAxis.x = -0.7f; rotAxis.y = 0.7f; rotAxis.z = -0.2f;
            rotAxis.Normalize();
            rotAngle = MU.degToRad(45);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void WNView()
        {
            rotAxis.x = -0.7f; rotAxis.y = -0.7f; rotAxis.z = 0.2f;
            rotAxis.Normalize();
            rotAngle = MU.degToRad(45);
            UpdateCameraQuat(false);
            ZoomFit();
        }
        public void ENView()
        {
            rotAxis.x = 0.7f; rotAxis.y = 0.7f; rotAxis.z = 0.2f;
            rotAxis.Normalize();
            rotAngle = MU.degToRad(45);
            UpdateCameraQuat(false);
            ZoomFit();
        }
        public void SideViewLeft()
        {
            rotAxis.x = 0.0f; rotAxis.y = 1.0f; rotAxis.z = 0.0f;
            // -90 degrees about +Y; SideViewRight uses the same angle about -Y, which turns the
            // other way.
            rotAngle = MU.degToRad(-90);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void SideViewRight()
        {
            rotAxis.x = 0.0f; rotAxis.y = -1.0f; rotAxis.z = 0.0f;
            rotAngle = MU.degToRad(-90);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void TopView()
        {

            // TopView turns +90 degrees about +X and BottomView +90 about -X, so the two are
            // mirror rotations.
            rotAxis.x = 1.0f; rotAxis.y = 0.0f; rotAxis.z = 0.0f;
            rotAngle = MU.degToRad(90);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void BottomView()
        {

            rotAxis.x = -1.0f; rotAxis.y = 0.0f; rotAxis.z = 0.0f;
            rotAngle = MU.degToRad(90);
            UpdateCameraQuat(false);
            ZoomFit();
        }
        #endregion DefaultView

        #region Zoom

        public override void ZoomFit()
        {
            // Refreshes globalLeft, globalBottom, globalRight and globalTop for the current camera
            // before any zoom uses them.
            UpdateBoundingRect();
            if (Isreplay)
            {
                // When Isreplay is set and history exists, this steps back one level instead of
                // fitting. With 3 stored rectangles and num 3, num becomes 2, zoomRect copies
                // entry 1, and entry 2 is removed.
                if (zoomRectlist.Count != 0 && num > 1)
                {
                    num--;
                    zoomRect.X = zoomRectlist[num - 1].X;
                    zoomRect.Y = zoomRectlist[num - 1].Y;
                    zoomRect.Width = zoomRectlist[num - 1].Width;
                    zoomRect.Height = zoomRectlist[num - 1].Height;
                    zoomRectlist.RemoveAt(num);
                }
                else
                {
                    // ZoomWindow pushes this rectangle and increments num, so the following reset
                    // also discards that entry and leaves the history empty.
                    ZoomWindow((int)globalLeft, (int)globalBottom, (int)globalRight, (int)globalTop);
                    num = 0;
                    zoomRectlist.Clear();
                }
            }
            else
            {
                // Outside replay mode, fitting pushes the extents rectangle onto the history like
                // any other zoom.
                ZoomWindow((int)globalLeft, (int)globalBottom, (int)globalRight, (int)globalTop);
            }
            this.Invalidate();
        }
        public override void ZoomWindow(int x1, int y1, int x2, int y2)
        {
            NormalizeBox(ref x1, ref y1, ref x2, ref y2);
            // Converts viewport pixels to units of the previous zoom rectangle, using one scale
            // for both axes. For example, prevZoomRect.Width 200 over a viewport 800 wide gives
            // 0.25, so a box from x 100 to 500 yields X = prevZoomRect.X + 25 and Width 100.
            float scale = prevZoomRect.Width / viewportRect.Width;
            zoomRect.X = prevZoomRect.X + x1 * scale;
            zoomRect.Y = prevZoomRect.Y + y1 * scale;
            zoomRect.Width = (x2 - x1) * scale;
            zoomRect.Height = (y2 - y1) * scale;
            this.Invalidate();
            // num counts the rectangles pushed here; ZoomFit decrements it when stepping back in
            // replay mode.
            num++;
            zoomRectlist.Add(zoomRect);
        }
        #endregion
    }
}
