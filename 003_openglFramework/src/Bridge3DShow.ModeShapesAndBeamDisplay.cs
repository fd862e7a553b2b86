/*
 * Builds the 3D bridge display for a buckling or modal mode shape by rewriting the entities and
 * labels of an OpenGLControlProfessional in place. The two Update methods first get per-node
 * displacement data for the chosen step, then recolour and move the cells, rebuild each beam and
 * truss as a line or an extruded prism, and rewrite every label. The range helpers scan nodes by
 * ID 1..Count and record the smallest and largest displacement magnitude and their node IDs in the
 * shared fields dismin, dismax, MNNID and MXNID, which the label loops read later. SetBeamAndTruss
 * rebuilds beams and trusses at their undeformed positions and stores the width and section mode
 * that the Update methods reuse. GetBeam and GetBeamcell build those prisms by sweeping a
 * cross-section along the member.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using Geometry;
using System.Threading;
namespace openglFramework
{
    public partial class Bridge3DShow
    {
        #region 桥梁ID
        /// <summary>
        /// Shows buckling mode step at the given scale. A node missing that mode stops the method
        /// with a message before any entity changes. The progress bar counts only cells, beams and
        /// trusses, with one PerformStep each, so the nodes move it not at all.
        /// </summary>
        public void UpdateQLJCModelWithBuckling(OpenGLControlProfessional currentControl, int step, double scale, ProgressBar progressBar1)
        {
            try
            {
                // Running index into currentControl.labels, shared by all four loops, so labels
                // fill in order: nodes with their MN/MX markers, then cells, beams and trusses.
                // Starting at -1 makes the first pre-increment give 0. Example: three nodes where
                // node 2 is the minimum use slots 0, 1, 2 (MN) and 3, so the first cell label
                // lands in slot 4.
                int nodecount = -1;//用来计数节点标签
                progressBar1.Visible = true;
                progressBar1.Value = 0;
                progressBar1.Maximum = this.CellList.Count + this.BeamList.Count + this.TrussList.Count;
                progressBar1.Step = 1;
                // GetBuckingDisRange only lowers dismin and raises dismax from the values they
                // already hold, so this call has to come before it.
                this.initialDis();
                if (!GetBuckingDisRange(step))
                {
                    MessageBox.Show("第" + step.ToString() + "阶屈曲极值计算有误！", "结果查询模块");
                    progressBar1.Visible = false;
                    return;
                }
                // Cell colours and displaced positions must be set here, before the cell loop
                // builds new Quads from the cells.
                this.GetCellColorByBucklingDisplace(step);
                this.GetCellBucklingPos(step, scale);
                // The legend range is the magnitude range times 1000, so a dismax of 0.0042 is
                // shown as 4.2.
                currentControl.StressMax = Convert.ToDouble(dismax) * 1000.0;
                currentControl.StressMin = Convert.ToDouble(dismin) * 1000.0;

                foreach (int id in this.NodeList.Keys)
                {
                    Node node;
                    this.NodeList.TryGetValue(id, out node);
                    nodecount++;
                    // Only pt and Refer_pt nodes get a label. A node of any other type still takes
                    // a slot, and that slot keeps whatever label it held. One node can be both MN
                    // and MX, and then it takes two extra slots.
                    if (node.nodetype == Nodetype.pt)
                    {
                        LeaderLabel nodelabel = new LeaderLabel(node.Pos, node.NodeID.ToString(), 5,
                                                 Label.LeaderType.NODE, false, NodeIDColor);
                        currentControl.labels[nodecount] = nodelabel;
                        if (MNNID == node.NodeID)
                        {
                            nodecount++;
                            nodelabel = new LeaderLabel(node.Pos, "MN", 5,
                                          Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[nodecount] = nodelabel;
                        }
                        if (MXNID == node.NodeID)
                        {
                            nodecount++;

                            nodelabel = new LeaderLabel(node.Pos, "MX", 5,
                                                         Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[nodecount] = nodelabel;
                        }
                    }
                    else if (node.nodetype == Nodetype.Refer_pt)
                    {
                        LeaderLabel nodelabel = new LeaderLabel(node.Pos, node.NodeID.ToString(), 5,
                                                 Label.LeaderType.OTHERS, false, NodeIDColor);
                        currentControl.labels[nodecount] = nodelabel;
                    }
                    
                }
                foreach (int id in this.CellList.Keys)
                {
                    Cell cell;
                    this.CellList.TryGetValue(id, out cell);
                    // Updates CentreUpdatePos, which the cell's ID label below uses as its anchor.
                    cell.GetShapeModleCellIDPos();
                    // The new Quads takes its geometry and colours from the updated cell. Normals
                    // and EntityID come from the entity already at CellInEntitiesID, so that
                    // entity must be a Quads or the cast throws and the catch below reports it.
                    // Here cells are tagged THREE_DIM_ELEMENTS, so SetEntityVisible treats them as
                    // solids.
                    Quads quad = new Quads(cell, true, Color.Gray, true, ElementType.THREE_DIM_ELEMENTS);
                    quad.normals = ((Quads)(currentControl.entities[cell.CellInEntitiesID])).normals;
                    quad.EntityID = currentControl.entities[cell.CellInEntitiesID].EntityID;
                    currentControl.entities[cell.CellInEntitiesID] = quad;


                    progressBar1.PerformStep();
                    nodecount++;
                    LeaderLabel cellabel = new LeaderLabel(cell.CentreUpdatePos, cell.CellID.ToString(), 5,
                                           Label.LeaderType.CELL, false, this._CellIDColor);
                    currentControl.labels[nodecount] = cellabel;
                }

                foreach (int id in this.BeamList.Keys)
                {
                    Beam beam;
                    this.BeamList.TryGetValue(id, out beam);
                    beam.GetCentreUpadatePos();
                    Entity entity;
                    // Without original sections, a width of 0.005 or less (_EqualWidth, set by
                    // SetBeamAndTruss) gives a plain line, and anything wider gives a 16-sided
                    // prism of that radius. These members use the displaced Pos and not PosOrigin.
                    if (!this._IsshowOrigianl)
                    {
                        if (this._EqualWidth <= .005f)
                            entity = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        else
                        {

                            Geometry.Volume vol = this.GetBeam(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos, _EqualWidth);
                            entity = new Group(vol, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);

                        }
                    }
                    else
                    {
                        // With original sections, any dimension of 0.005 or less falls back to a
                        // line. Otherwise the prism radius is the mean of the two widths, so W=0.4
                        // and Wb=0.6 give 0.5.
                        if (beam.W <= .005f || beam.Wb <= .005f || beam.Height <= .005f)
                            entity = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        else
                        {
                            float Wbeam = (beam.W + beam.Wb) / 2f;
                            Geometry.Volume vol = this.GetBeam(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos, Wbeam);
                            entity = new Group(vol, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);


                        }
                    }
                    // The replacement takes the old entity's EntityID and key, so the control's
                    // dictionary keeps the same size and order. A beam whose BeamInEntitiesID is
                    // not a key throws KeyNotFoundException.
                    entity.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                    currentControl.entities[beam.BeamInEntitiesID] = entity;
                    progressBar1.PerformStep();
                    nodecount++;
                    LeaderLabel beamlabel = new LeaderLabel(beam.CentreUpadatePos, beam.BeamID.ToString(), 5,
                                           Label.LeaderType.CELL, false, this._CellIDColor);
                    currentControl.labels[nodecount] = beamlabel;

                }
                // Trusses follow the same line-or-prism choice as beams, but with original
                // sections the test and the radius use the single truss.width.
                foreach (int id in this.TrussList.Keys)
                {
                    Truss truss;
                    this.TrussList.TryGetValue(id, out truss);
                    truss.GetCentreUpdatePos();
                    Entity entity;
                    if (!this._IsshowOrigianl)
                    {
                        if (this._EqualWidth <= .005f)
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        else
                        {

                            Geometry.Volume vol = this.GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, _EqualWidth);
                            entity = new Group(vol, truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);

                        }
                    }
                    else
                    {
                        if (truss.width <= .005f)
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        else
                        {

                            Geometry.Volume vol = this.GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, truss.width);
                            entity = new Group(vol, truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);


                        }
                    }
                    entity.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                    currentControl.entities[truss.TrussInEntitiesID] = entity;
                    progressBar1.PerformStep();
                    nodecount++;
                    LeaderLabel trusslabel = new LeaderLabel(truss.CenterUpdataPt, truss.TrussID.ToString(), 5,
                                           Label.LeaderType.CELL, false, this._CellIDColor);
                    currentControl.labels[nodecount] = trusslabel;

                }

                // The bar is hidden after a 200 ms pause on the UI thread only when it reached its
                // maximum or never moved. With no cells, beams or trusses, Maximum is 0 and both
                // tests hold.
                if (progressBar1.Value == progressBar1.Maximum || progressBar1.Value == 0)
                {
                    System.Threading.Thread.Sleep(200);
                    progressBar1.Visible = false;
                    progressBar1.Value = 0;
                }
            }
            catch (Exception e)
            {
                MessageBox.Show("结构的屈曲云图浏览有误！" + e.Message, "结果查询模块");
                progressBar1.Visible = false;
            }
        }

        /// <summary>
        /// Modal version of the buckling update. It does not call initialDis or any range method,
        /// so it reads dismin and dismax as they stand after the two calls below. MN/MX markers use
        /// whatever MNNID and MXNID hold. Cells are tagged SHELL_ELEMENTS. Beams with original
        /// sections are drawn with their real cross-section through GetBeamcell, not a round prism.
        /// </summary>
        public void UpdateQLJCModelWithModal(OpenGLControlProfessional currentControl, int step, double scale, ProgressBar progressBar1)
        {

            try
            {
                int nodecount = -1;//用来计数节点标签
                progressBar1.Visible = true;
                progressBar1.Value = 0;
                progressBar1.Minimum = 0;
                progressBar1.Maximum = this.CellList.Count + this.BeamList.Count + this.TrussList.Count;
                progressBar1.Step = 1;
                this.GetCellColorByModalDisplace(step);
                this.GetCellModalPos(step, scale);
                // Same scaling as in the buckling update: the legend range is the magnitude range
                // times 1000.
                currentControl.StressMax = Convert.ToDouble(dismax) * 1000.0;
                currentControl.StressMin = Convert.ToDouble(dismin) * 1000.0;


                foreach (int id in this.NodeList.Keys)
                {
                    Node node;
                    this.NodeList.TryGetValue(id, out node);
                    nodecount++;
                    if (node.nodetype == Nodetype.pt)
                    {
                        LeaderLabel nodelabel = new LeaderLabel(node.Pos, node.NodeID.ToString(), 5,
                                                 Label.LeaderType.NODE, false, NodeIDColor);
                        currentControl.labels[nodecount] = nodelabel;
                        if (MNNID == node.NodeID)
                        {
                            nodecount++;
                            nodelabel = new LeaderLabel(node.Pos, "MN", 5,
                                          Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[nodecount] = nodelabel;
                        }
                        if (MXNID == node.NodeID)
                        {
                            nodecount++;

                            nodelabel = new LeaderLabel(node.Pos, "MX", 5,
                                                         Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[nodecount] = nodelabel;
                        }
                    }
                    else if (node.nodetype == Nodetype.Refer_pt)
                    {
                        LeaderLabel nodelabel = new LeaderLabel(node.Pos, node.NodeID.ToString(), 5,
                                                 Label.LeaderType.OTHERS, false, NodeIDColor);
                        currentControl.labels[nodecount] = nodelabel;
                    }
                    
                }
                // Replacing each cell needs an existing Quads at CellInEntitiesID for its normals
                // and EntityID. Cell labels continue the shared nodecount sequence.
                foreach (int id in this.CellList.Keys)
                {
                    Cell cell;
                    this.CellList.TryGetValue(id, out cell);
                    cell.GetShapeModleCellIDPos();
                    Quads quad = new Quads(cell, true, Color.Gray, true, ElementType.SHELL_ELEMENTS);
                    quad.normals = ((Quads)(currentControl.entities[cell.CellInEntitiesID])).normals;
                    quad.EntityID = currentControl.entities[cell.CellInEntitiesID].EntityID;
                    currentControl.entities[cell.CellInEntitiesID] = quad;
                    progressBar1.PerformStep();
                    nodecount++;
                    LeaderLabel cellabel = new LeaderLabel(cell.CentreUpdatePos, cell.CellID.ToString(), 5,
                                           Label.LeaderType.CELL, false, this._CellIDColor);
                    currentControl.labels[nodecount] = cellabel;
                }
                foreach (int id in this.BeamList.Keys)
                {
                    Beam beam;
                    this.BeamList.TryGetValue(id, out beam);
                    beam.GetCentreUpadatePos();
                    Entity entity;
                    if (!this._IsshowOrigianl)
                    {
                        if (this._EqualWidth <= .005f)
                            entity = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        else
                        {

                            Geometry.Volume vol = this.GetBeam(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos, _EqualWidth);
                            entity = new Group(vol, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);

                        }
                    }
                    else
                    {
                        // If any of W, Wb or Height is 0.005 or less, the beam is drawn as a line,
                        // because GetBeamcell needs all three to build a section.
                        if (beam.W <= .005f || beam.Wb <= .005f || beam.Height <= .005f)
                            entity = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        else
                        {
                            // Passes the section offsets Y, X and Xb with the two widths and the
                            // height, so the trapezoid sits off the member axis as the section
                            // data says.
                            Geometry.Volume vol = this.GetBeamcell(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos, beam.Y, beam.X, beam.Xb, beam.W, beam.Wb, beam.Height);
                            entity = new Group(vol, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);


                        }
                    }
                    entity.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                    currentControl.entities[beam.BeamInEntitiesID] = entity;
                    progressBar1.PerformStep();
                    nodecount++;
                    LeaderLabel beamlabel = new LeaderLabel(beam.CentreUpadatePos, beam.BeamID.ToString(), 5,
                                           Label.LeaderType.CELL, false, this._CellIDColor);
                    currentControl.labels[nodecount] = beamlabel;

                }
                foreach (int id in this.TrussList.Keys)
                {
                    Truss truss;
                    this.TrussList.TryGetValue(id, out truss);
                    truss.GetCentreUpdatePos();
                    Entity entity;
                    if (!this._IsshowOrigianl)
                    {
                        if (this._EqualWidth <= .005f)
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        else
                        {

                            Geometry.Volume vol = this.GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, _EqualWidth);
                            entity = new Group(vol, truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);

                        }
                    }
                    else
                    {
                        if (truss.width <= .005f)
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        else
                        {

                            Geometry.Volume vol = this.GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, truss.width);
                            entity = new Group(vol, truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);


                        }
                    }
                    entity.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                    currentControl.entities[truss.TrussInEntitiesID] = entity;
                    progressBar1.PerformStep();
                    nodecount++;
                    LeaderLabel trusslabel = new LeaderLabel(truss.CenterUpdataPt, truss.TrussID.ToString(), 5,
                                           Label.LeaderType.CELL, false, this._CellIDColor);
                    currentControl.labels[nodecount] = trusslabel;

                }
                // Hides the bar after a 200 ms pause on the UI thread when it reached its maximum
                // or stayed at 0.
                if (progressBar1.Value == progressBar1.Maximum || progressBar1.Value == 0)
                {
                    System.Threading.Thread.Sleep(200);
                    progressBar1.Visible = false;
                    progressBar1.Value = 0;
                }
            }
            catch (Exception e)
            {
                MessageBox.Show("结构模态云图浏览有误！" + e.Message, "结果查询模块");
                progressBar1.Visible = false;
            }

        }
        #region 桥梁

        /// <summary>
        /// Walks node IDs 1 to NodeList.Count, so it assumes IDs are contiguous from 1. A missing
        /// ID returns false with no message. A node without this load case shows a message and
        /// returns false. The magnitude is the Euclidean length of the displacement vector.
        /// </summary>
        private bool GetDisRange(int step)
        {
            Node node;
            for (int i = 0; i < this.NodeList.Count; i++)
            {
                if (!this.NodeList.TryGetValue(i + 1, out node))
                    return false;
                if (!node.Dises.ContainsKey(step))
                {
                    MessageBox.Show(node.NodeID.ToString() + "号节点的第" + step.ToString() + "工况位移有误！", "结果查询模块");
                    return false;
                }
                double InPlaneRadius;
                // As in Node.UpdatePos and UpdateColorByDisplace, _Isaddzz takes the absolute
                // displacement (Dises) and otherwise the difference (FDises). Only Dises is
                // checked for the step, though.
                if (_Isaddzz)
                    InPlaneRadius = Math.Sqrt(Vector.Dot(node.Dises[step], node.Dises[step]));
                else
                    InPlaneRadius = Math.Sqrt(Vector.Dot(node.FDises[step], node.FDises[step]));
                // The comparisons are strict, so on a tie the node with the lower ID keeps the MN
                // or MX mark. Records found before an early return stay in the fields.
                if (dismin > InPlaneRadius)
                {
                    dismin = InPlaneRadius;
                    this.MNNID = node.NodeID;
                }
                if (dismax < InPlaneRadius)
                {
                    dismax = InPlaneRadius;
                    this.MXNID = node.NodeID;
                }
            }
            return true;
        }
        /// <summary>
        /// Same scan as GetDisRange over BucklingValues. A node without that mode shows a message
        /// and returns false, which makes the buckling update stop before drawing.
        /// </summary>
        private bool GetBuckingDisRange(int step)
        {
            Node node;
            for (int i = 0; i < this.NodeList.Count; i++)
            {
                this.NodeList.TryGetValue(i + 1, out node);
                if (!node.BucklingValues.ContainsKey(step))
                {
                    MessageBox.Show(node.NodeID.ToString() + "号节点的第" + step.ToString() + "阶屈曲位移有误！", "结果查询模块");
                    return false;
                }
                // Length of the mode vector: (3, 4, 0) gives 5.
                double InPlaneRadius = Math.Sqrt(Vector.Dot(node.BucklingValues[step], node.BucklingValues[step]));
                if (dismin > InPlaneRadius)
                {
                    dismin = InPlaneRadius;
                    this.MNNID = node.NodeID;
                }
                if (dismax < InPlaneRadius)
                {
                    dismax = InPlaneRadius;
                    this.MXNID = node.NodeID;
                }
            }
            return true;
        }
        /// <summary>
        /// Same scan over ModalValues. The first node missing the mode stops it with a message and
        /// false, and any min/max already recorded stays in the fields.
        /// </summary>
        private bool GetModalDisRange(int step)
        {
            Node node;
            for (int i = 0; i < this.NodeList.Count; i++)
            {
                this.NodeList.TryGetValue(i + 1, out node);
                if (!node.ModalValues.ContainsKey(step))
                {
                    MessageBox.Show(node.NodeID.ToString() + "号节点的第" + step.ToString() + "阶模态位移有误,请检查数据！", "结果查询模块");
                    return false;
                }
                double InPlaneRadius = Math.Sqrt(Vector.Dot(node.ModalValues[step], node.ModalValues[step]));
                if (dismin > InPlaneRadius)
                {
                    dismin = InPlaneRadius;
                    this.MNNID = node.NodeID;
                }
                if (dismax < InPlaneRadius)
                {
                    dismax = InPlaneRadius;
                    this.MXNID = node.NodeID;
                }
            }
            return true;
        }
        /// <summary>
        /// 根据初始位置判断区间
        /// </summary>
        /// <param name="yPos"></param>
        /// <returns></returns>
        private int GetRangeIndexByPos(double yPos)
        {
            // Splits xMin..xMax into ten equal bands and floors. With xMin=0 and xMax=100, yPos=37
            // gives floor(3.7)=3. yPos equal to xMax gives 10, and values below xMin give negative
            // indices. If xMax equals xMin the quotient is infinite or NaN, and Convert.ToInt32
            // throws OverflowException.
            int meshRange = Convert.ToInt32(Math.Floor((yPos - this.xMin) * 10 / (this.xMax - this.xMin)));
            return meshRange;
        }
        /// <summary>
        /// Collapses runs of spaces. It splits on single spaces, drops pieces that are empty or
        /// only whitespace, and joins the rest with one space, leaving a trailing space. "a  b"
        /// becomes "a b ", an empty or all-space string becomes "", and null is returned as null.
        /// Only the space character splits; tabs stay inside pieces.
        /// </summary>
        private string proString(string str)
        {
            if (str == null) return null;
            string[] ste = str.Split(' ');
            string theString = "";
            for (int j = 0; j < ste.Length; j++)
            {
                if (ste[j].Trim().Equals(""))
                    continue;
                theString += ste[j] + " ";
            }
            return theString;
        }


        #endregion
        #endregion

        #region 设置Entity的显示属性
        /// <summary>
        /// Sets each entity's visibility from the flag for its ElemType. Solids also take
        /// SolidColor. Entities of any other type are left as they are. An exception shows its
        /// message, and entities changed before it keep their new state.
        /// </summary>
        public void SetEntityVisible(OpenGLControlProfessional currentControl,bool Solid_visible,bool Beam_visible,bool GB_visible,Color SolidColor,bool truss_visible,bool Shell_visible)
        {
            try
            {
                foreach (int id in currentControl.entities.Keys)
                {
                    Entity entity;
                    currentControl.entities.TryGetValue(id, out entity);
                    if (entity.ElemType == ElementType.THREE_DIM_ELEMENTS)
                    {
                        entity.Visible = Solid_visible;
                        entity.color = SolidColor;
                    }
                    if (entity.ElemType == ElementType.BEAM_ELEMENTS)
                    {
                        entity.Visible = Beam_visible;

                    }
                    if (entity.ElemType == ElementType.ISO_BEAM_ELEMENTS)
                    {
                        entity.Visible = GB_visible;
                    }
                    if (entity.ElemType == ElementType.TRUSS_ELEMENTS)
                    {
                        entity.Visible = truss_visible;
                    }
                    if (entity.ElemType == ElementType.SHELL_ELEMENTS)
                    {
                        entity.Visible = Shell_visible;
                    }
                }
            }
            catch (System.Exception e)
            {
                System.Windows.Forms.MessageBox.Show(e.Message, "3D显示模块");
            }
        }
        #endregion

        #region 梁杆显示控制
        /// <summary>
        /// 设置
        /// </summary>
        /// <param name="currentControl"></param>
        /// <param name="Beamwidth"></param>
        /// <param name="Trusswidth"></param>
        /// <param name="Beamcolor"></param>
        /// <param name="Trusscolor"></param>
        /// <param name="GangBColor"></param>
        /// <param name="IsshowOrinial"></param>
        public void SetBeamAndTruss(OpenGLControlProfessional currentControl, float Beamwidth, float Trusswidth, Color Beamcolor,
            Color Trusscolor, Color GangBColor, bool IsshowOrinial)
        {
            try
            {
                // Stores the section mode and beam width that later Update calls reuse. It then
                // rebuilds every beam and every truss not marked IsGJ at PosOrigin, the undeformed
                // positions.
                this._IsshowOrigianl = IsshowOrinial;
                this.EqualWidth = Beamwidth;
                foreach (int id in this.BeamList.Keys)
                {
                    Beam beam;
                    this.BeamList.TryGetValue(id, out beam);
                    // A beam whose two ends coincide would give a zero-length extrusion. The
                    // method returns at once, so earlier beams are already replaced and no truss
                    // is touched.
                    if (beam.BeginNode.PosOrigin == beam.EndNode.PosOrigin)
                    {
                        MessageBox.Show(beam.BeamID.ToString() + "号梁单元定义有误：起点与终点相同！", "3D显示模块");
                        return;
                    }

                    // BeamElemtpye 0 is an ordinary beam. Any other value becomes a rigid arm
                    // (ISO_BEAM_ELEMENTS) coloured GangBColor, so SetEntityVisible's GB_visible
                    // flag controls it.
                    ElementType type;
                    Color color;
                    //获取梁变量图元
                    if (beam.BeamElemtpye == 0)
                    {
                        //普通梁
                        type = ElementType.BEAM_ELEMENTS;
                        color = Beamcolor;
                    }
                    else
                    {
                        //刚臂
                        type = ElementType.ISO_BEAM_ELEMENTS;
                        color = GangBColor;
                    }

                    Entity entity;
                    if (!IsshowOrinial)
                    {
                        // With a uniform width, the GetBeamcell arguments give a square centred on
                        // the axis. For Beamwidth 0.2, Y=X=Xb=0.1 and W=Wb=H=0.2, so the corners
                        // are (±0.1, 0, ±0.1).
                        if(Beamwidth<=.005f)
                            entity = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, color, type);
                        else
                        {

                            Geometry.Volume vol = this.GetBeamcell(beam.BeamID, beam.BeginNode.PosOrigin, beam.EndNode.PosOrigin, Beamwidth / 2f, Beamwidth / 2, Beamwidth / 2,Beamwidth,Beamwidth,Beamwidth);
                            entity = new Group(vol, color, true, type, beam.BeginNode.NodeID, beam.EndNode.NodeID);

                        }
                    }
                    else
                    {

                        // With original sections, any dimension of 0.005 or less falls back to a
                        // line, because the trapezoid needs all three.
                        if (beam.W <= .005f || beam.Wb <= .005f || beam.Height <= .005f)
                            entity = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, color, type);
                        else
                        {
                            Geometry.Volume vol = this.GetBeamcell(beam.BeamID, beam.BeginNode.PosOrigin, beam.EndNode.PosOrigin, beam.Y, beam.X, beam.Xb, beam.W, beam.Wb, beam.Height);
                            entity = new Group(vol, color, true, type,beam.BeginNode.NodeID, beam.EndNode.NodeID);


                        }
                    }
                    // This checks the entity count, not the key. When the control holds fewer
                    // entities than beams, trusses, cells and shells together, the new entity is
                    // built and then thrown away. When enough entities exist, a BeamInEntitiesID
                    // that is not a key throws, and the catch shows the message.
                    if (currentControl.entities.Count >= (this.BeamList.Count + this.TrussList.Count + this.CellList.Count + this.Shelllist.Count))
                    {
                        entity.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                        currentControl.entities[beam.BeamInEntitiesID] = entity;
                    }
                }
                foreach (int id in this.TrussList.Keys)
                {
                    Truss truss;
                    this.TrussList.TryGetValue(id, out truss);
                    // Trusses marked IsGJ are skipped and keep their current entity.
                    if(truss.IsGJ)
                    {
                        continue;
                    }
                    if (truss.BeginNode.PosOrigin == truss.EndNode.PosOrigin)
                    {
                        MessageBox.Show(truss.TrussID.ToString() + "号杆单元定义有误：起点与终点相同！", "3D显示模块");

                        return;
                    }
                    Entity entity;
                    if (!IsshowOrinial)
                    {
                        if (Trusswidth <= .005f)
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, Trusscolor,  true,false, ElementType.TRUSS_ELEMENTS);
                        else
                        {
                            // Trusswidth is halved because GetBeam treats its size argument as a
                            // radius. In original mode, truss.width is passed as the radius
                            // without halving.
                            Geometry.Volume vol = this.GetBeam(truss.TrussID, truss.BeginNode.PosOrigin, truss.EndNode.PosOrigin, Trusswidth / 2f);
                            entity = new Group(vol, Trusscolor, true, ElementType.TRUSS_ELEMENTS);

                        }
                    }
                    else
                    {
                        // In original mode, a thin truss becomes a line between the undeformed
                        // positions, in the truss's own TrussColor.
                        if (truss.width <= .005f)
                            entity = new Line(truss.TrussID, truss.BeginNode.PosOrigin, truss.EndNode.PosOrigin, truss.TrussColor, ElementType.TRUSS_ELEMENTS);
                        else
                        {
                            Geometry.Volume vol = this.GetBeam(truss.TrussID, truss.BeginNode.PosOrigin, truss.EndNode.PosOrigin, truss.width);
                            entity = new Group(vol, truss.TrussColor, true, ElementType.TRUSS_ELEMENTS);


                        }
                    }
                    // Same count check as for beams: if the control has too few entities, the new
                    // truss entity is built and thrown away.
                    if (currentControl.entities.Count >= (this.BeamList.Count + this.TrussList.Count + this.CellList.Count + this.Shelllist.Count))
                    {
                        entity.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                        currentControl.entities[truss.TrussInEntitiesID] = entity;
                    }

                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, "3D显示模块");
            }
        }
        /// <summary>
        /// Builds a 16-sided prism. The points lie on a circle of radius Diam in the XY plane,
        /// 22.5° apart, starting at (0, Diam); i=4 gives (Diam, 0). The face is rotated from +Z to
        /// the member direction, moved to ptBg and extruded along vec, so the prism is exactly as
        /// long as the member.
        /// </summary>
        private Geometry.Volume GetBeam(int VolumeID, Geometry.Point3D ptBg, Geometry.Point3D ptEnd, float Diam)
        {
            List<Geometry.Point3D> Pts = new List<Point3D>();
            for (int i = 0; i < 16; i++)
            {
                Geometry.Point3D pt = new Point3D((float)((0 + Diam * Math.Sin(Math.PI / 8.0 * i))), (float)((0 + Diam * Math.Cos(Math.PI / 8.0 * i))), 0);
                Pts.Add(pt);
            }
            Geometry.Face face = new Geometry.Face(Pts);
            Geometry.Vector vec = new Geometry.Vector(ptEnd.x - ptBg.x, ptEnd.y - ptBg.y, ptEnd.z - ptBg.z);
            face = Geometry.Face.GetRotatedFace(new Geometry.Vector(0f, 0f, 1f), vec, face);
            face = face.PingYi(face, ptBg);
            Geometry.Volume beam = new Geometry.Volume().Strench(face, vec);
            beam.VolumeID = VolumeID;
            return beam;
        }
        /// <summary>
        /// The section is a quadrilateral in the XZ plane. The top edge lies at z=H-Y from x=-X to
        /// W-X, and the bottom edge at z=-Y from x=-Xb to Wb-Xb, so Y, X and Xb set where the
        /// member axis sits. With W=1, Wb=0.6, H=0.8, Y=0.4, X=0.5 and Xb=0.3, the top runs from
        /// -0.5 to 0.5 at z=0.4 and the bottom from -0.3 to 0.3 at z=-0.4.
        /// </summary>
        private Geometry.Volume GetBeamcell(int VolumeID,Geometry.Point3D ptBg, Geometry.Point3D ptEnd,float Y,float X,float Xb,float W,float Wb,float H)
        {
            List<Geometry.Point3D> Pts1 = new List<Point3D>();
            List<Geometry.Point3D> PTs=new List<Point3D>();
            Geometry.Point3D pt = new Point3D((float)((0 + (W-X))), 0, (float)((0 + (H-Y))));
            PTs.Add(pt);
            pt=new Point3D((float)(0-X), 0, (float)((0 + (H-Y))));
            PTs.Add(pt);
            pt = new Point3D((float)(0 -Xb), 0, (float)((0 -Y )));
            PTs.Add(pt);
            pt = new Point3D((float)((0 + (Wb-Xb))), 0, (float)((0 -Y)));
            PTs.Add(pt);
            Geometry.Face face = new Geometry.Face(PTs);
            Geometry.Vector vec = new Geometry.Vector(ptEnd.x - ptBg.x, ptEnd.y - ptBg.y, ptEnd.z - ptBg.z);
            // Two rotations are applied in order, first (0,1,0) to (1,0,0) and then (1,0,0) to the
            // member vector, before the face is moved to ptBg and extruded along vec.
            face = Geometry.Face.GetRotatedFace(new Geometry.Vector(0f, 1f, 0f), new Geometry.Vector(1,0,0), face);
            face = Geometry.Face.GetRotatedFace(new Geometry.Vector(1, 0, 0), vec, face);
            face = face.PingYi(face, ptBg);
            Geometry.Volume beam = new Geometry.Volume().Strench(face, vec);
            beam.VolumeID = VolumeID;
            return beam;
        }
        /// <summary>
        /// Builds a W×H rectangle centred on the axis in the XY plane, rotated from +Z to the
        /// member direction, moved to ptBg and extruded along it. Unlike the other overload, it
        /// leaves VolumeID unset.
        /// </summary>
        private Geometry.Volume GetBeam(Geometry.Point3D ptBg, Geometry.Point3D ptEnd, float W, float H)
        {
            

            List<Geometry.Point3D> Pts = new List<Point3D>();

            Geometry.Point3D pt = new Point3D((float)((0 + 0.5 * W)), (float)((0 + 0.5 * H)), 0);
            Pts.Add(pt);
            pt = new Point3D((float)((0 -0.5 * W)), (float)((0 + 0.5 * H)), 0);
            Pts.Add(pt);
            pt = new Point3D((float)((0 -0.5 * W)), (float)((0 - 0.5 * H)), 0);
            Pts.Add(pt);
            pt = new Point3D((float)((0 + 0.5*W)), (float)((0 - 0.5 * H)), 0);
            Pts.Add(pt);
            
            Geometry.Face face = new Geometry.Face(Pts);
            Geometry.Vector vec = new Geometry.Vector(ptEnd.x - ptBg.x, ptEnd.y - ptBg.y, ptEnd.z - ptBg.z);
            face = Geometry.Face.GetRotatedFace(new Geometry.Vector(0f, 0f, 1f), vec, face);
            face = face.PingYi(face, ptBg);
            Geometry.Volume beam = new Geometry.Volume().Strench(face, vec);
            
            return beam;
        }

        #endregion
    }
}
