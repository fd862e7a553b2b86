/*
 * Rebuilds a control's rendered model for one result step, coloured either by stress and internal
 * force or by displacement, and also supplies load-arrow geometry and displacement or modal
 * extremes. Each update method first runs its colour, range and position routines. It then walks
 * nodes, cells, beams, trusses and shells in that order, writing labels into currentControl.labels
 * from index 0 with one running counter. Each element's entity in currentControl.entities is
 * replaced at its stored slot, and the new entity keeps the old EntityID. A progress bar advances
 * one step per element and is hidden at the end; any exception is shown in a message box and hides
 * the bar.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
namespace openglFramework
{
    public partial class Bridge3DShow
    {
        #region  更新模型应力
        /// <summary>
        /// Refreshes only beams, trusses and node labels for a step. Isshowbeam picks whether the
        /// beam or the truss force legend is shown, and only that kind is recoloured. scale is
        /// passed on to GetCellPos, and iszz is stored in _Isaddzz before any other work.
        /// </summary>
        public void UpdateLingGeModeWithStress(OpenGLControlProfessional currentControl, int step, double scale,
                BeamForceType bType, TrussForceType tType,
                System.Windows.Forms.ProgressBar pBar1, bool iszz, bool Isshowbeam)
        {
            try
            {
                // Running label index. It starts at -1 so the first pre-increment writes slot 0.
                // Nodes, MN/MX markers, beams and trusses all share it, so currentControl.labels
                // needs at least one slot per node, per marker and per element; otherwise the
                // IndexOutOfRangeException lands in the catch below.
                int count = -1;
                _Isaddzz = iszz;
                pBar1.Visible = true;
                pBar1.Value = 0;
                pBar1.Minimum = 0;
                // The bar counts elements only, one step per beam and per truss; node labels do
                // not advance it. With 40 beams and 10 trusses, Maximum is 50.
                pBar1.Maximum = BeamList.Count + TrussList.Count;
                pBar1.Step = 1;

                #region  求大小及位置
                // Runs before any label or entity is built, so whatever it changes for this step
                // and scale is already in place when the loops below read node.Pos and the element
                // centre positions.
                GetCellPos(step, scale);
                #endregion
                #region    加入结点及注释
                foreach (int ID in NodeList.Keys)
                {
                    Node node = NodeList[ID];
                    // Every node takes a slot, including nodes that are neither pt nor Refer_pt;
                    // for those, the slot keeps whatever label it already held.
                    count++;

                    if (node.nodetype == Nodetype.pt)
                    {
                        LeaderLabel labelNode = new LeaderLabel(node.Pos, node.NodeID.ToString(),
                           5, Label.LeaderType.NODE, false, NodeIDColor);
                        currentControl.labels[count] = labelNode;


                        // MN and MX markers are extra labels at the node whose ID matches MNNID or
                        // MXNID. If one node matches both, it takes three consecutive slots: its
                        // ID, then MN, then MX.
                        if (MNNID == node.NodeID)
                        {
                            count++;
                            LeaderLabel label1 = new LeaderLabel(node.Pos,
                             "MN", 5, Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[count] = label1;

                        }
                        if (MXNID == node.NodeID)
                        {
                            count++;
                            LeaderLabel label1 = new LeaderLabel(node.Pos,
                               "MX", 5, Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[count] = label1;

                        }

                    }
                    else if (node.nodetype == Nodetype.Refer_pt)
                    {
                        LeaderLabel labelNode = new LeaderLabel(node.Pos, node.NodeID.ToString(),
                         5, Label.LeaderType.OTHERS, false, NodeIDColor);
                        currentControl.labels[count] = labelNode;
                    }
                }

                #endregion


                #region  赋予应力备用
                // True selects the beam legend and false the truss legend.
                bool IsbeamOrtruss = Isshowbeam;
                if (IsbeamOrtruss == true)
                {
                    if (BeamList.Count > 0)
                    {
                        // Range and colour are recomputed only when beams exist. With an empty
                        // BeamList, the legend below still reads ForceMax and ForceMin, so it
                        // shows whatever those arrays already hold.
                        GetForceRange(step);
                        GetBeamColor(bType, step);
                    }

                    // The enum's integer value is used as the array index, so bType must fall
                    // within the bounds of ForceMax and ForceMin.
                    currentControl.StressMax = System.Convert.ToDouble(ForceMax[System.Convert.ToInt32(bType)]);
                    currentControl.StressMin = System.Convert.ToDouble(ForceMin[System.Convert.ToInt32(bType)]);

                    // Runs after the beam colours are set, so the trusses' colouring is cleared
                    // while beams carry the force colours.
                    CancelTrussColor();
                }
                else if (IsbeamOrtruss == false)
                {
                    if (TrussList.Count > 0)
                    {
                        GetTrussForceRange(step);
                        GetTrussColor(tType, step);
                    }

                    // Same indexing rule as for beams, with tType used as the index into
                    // TrussForceMax and TrussForceMin.
                    currentControl.StressMax = System.Convert.ToDouble(TrussForceMax[System.Convert.ToInt32(tType)]);
                    currentControl.StressMin = System.Convert.ToDouble(TrussForceMin[System.Convert.ToInt32(tType)]);
                    // The mirror case: beam colouring is cleared while trusses carry the force
                    // colours.
                    CancelBeamColor();

                }
                #endregion


                #region 加入beam及注释
                foreach (int key in BeamList.Keys)
                {
                    Beam beam;
                    // TryGetValue always succeeds here, because the key comes from the Keys of the
                    // same dictionary being iterated.
                    BeamList.TryGetValue(key, out beam);
                    // The centre position is refreshed before the label at the end of this
                    // iteration reads CentreUpadatePos.
                    beam.GetCentreUpadatePos();
                    Entity entity;
                    if (!_IsshowOrigianl)
                    {
                        // When _IsshowOrigianl is false, every beam is drawn with the common width
                        // _EqualWidth. A width of 0.005 or less counts as zero and gives a line:
                        // 0.005 gives a Line, while 0.01 gives a volume from GetBeam.
                        if (_EqualWidth <= 0.005f)
                        {
                            entity = new Line(beam.BeamID,
                                beam.BeginNode, beam.EndNode, beam.ReferNode, true,
                                 ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(beam.BeamID,
                            beam.BeginNode.Pos, beam.EndNode.Pos,
                            _EqualWidth);
                            // Solid beams take the colour of their begin node, so the node colours
                            // set by the colour routines above decide how the volume is shaded.
                            entity = new Group(volume,
                                beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                    }
                    else
                    {
                        // Drawing the section from its own dimensions needs all three of W, Wb and
                        // Height above 0.005. If any one is at or below that, the beam falls back
                        // to a line; for example W = 0.3, Wb = 0.3, Height = 0 gives a Line.
                        if (beam.W > 0.005f && beam.Wb > 0.005f && beam.Height > 0.005f)
                        {
                            Geometry.Volume volume = GetBeamcell(beam.BeamID,
                          beam.BeginNode.Pos, beam.EndNode.Pos,
                          beam.Y, beam.X, beam.Xb, beam.W, beam.Wb, beam.Height);
                            entity = new Group(volume,
                                beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            entity = new Line(beam.BeamID,
                              beam.BeginNode, beam.EndNode, beam.ReferNode, true,
                               ElementType.BEAM_ELEMENTS);
                        }
                    }

                    // The new entity inherits the EntityID of the one it replaces, so the slot at
                    // BeamInEntitiesID keeps its identifier while its geometry and colour change.
                    // BeamInEntitiesID must already be a valid index into entities.
                    entity.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                    currentControl.entities[beam.BeamInEntitiesID] = entity;
                    // One step per element, taken after its entity is swapped and before its label
                    // is written.
                    pBar1.PerformStep();
                    count++;
                    LeaderLabel labelBeamId = new LeaderLabel(beam.CentreUpadatePos,
                      beam.BeamID.ToString(), 5,
                      Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelBeamId;
                }
                #endregion

                #region 加入truss及注释
                foreach (int key in TrussList.Keys)
                {
                    Truss truss;
                    TrussList.TryGetValue(key, out truss);
                    // The truss centre is refreshed before CenterUpdataPt is read for the label
                    // below.
                    truss.GetCentreUpdatePos();
                    Entity entity;
                    if (!_IsshowOrigianl)
                    {
                        if (_EqualWidth <= 0.005f)
                        {
                            // In this method, trusses are coloured with truss.TrussColor. The two
                            // full-model updates below instead build truss lines without a colour
                            // argument and truss volumes with the begin node colour.
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode,
                                truss.TrussColor, true, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(truss.TrussID,
                            truss.BeginNode.Pos, truss.EndNode.Pos,
                            _EqualWidth);
                            entity = new Group(volume,
                                truss.TrussColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    else
                    {
                        // In the original-size view, a truss uses its own width with the same
                        // 0.005 cutoff: 0.002 gives a line, and 0.05 gives a volume from GetBeam.
                        if (truss.width <= 0.005f)
                        {
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode,
                                truss.TrussColor, true, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(truss.TrussID,
                            truss.BeginNode.Pos, truss.EndNode.Pos,
                            truss.width);
                            entity = new Group(volume,
                                truss.TrussColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }

                    entity.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                    currentControl.entities[truss.TrussInEntitiesID] = entity;
                    pBar1.PerformStep();
                    count++;
                    LeaderLabel labelBeamId = new LeaderLabel(truss.CenterUpdataPt,
                                truss.TrussID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelBeamId;
                }
                #endregion
                // Value equals Maximum once every element has stepped, and stays 0 when there are
                // no beams or trusses. In both cases the bar pauses 200 ms on the calling thread,
                // then hides and resets.
                if (pBar1.Value == pBar1.Maximum || pBar1.Value == 0)
                {
                    System.Threading.Thread.Sleep(200);
                    pBar1.Visible = false;
                    pBar1.Value = 0;
                }
            }
            catch (Exception ex)
            {
                // A failure partway through ends the update with the entities and labels written
                // so far left in place; only the exception message is shown.
                MessageBox.Show(ex.Message, "结果查询模块");
                pBar1.Visible = false;
            }
        }

        /// <summary>
        /// Refreshes the whole model for a step coloured by stress: solid cells by sType, beams by
        /// bType, trusses by tType and shells by the two-part selector ST. ST[0] is 0 for the
        /// element result branch and 1 for the force-only branch, and ST[1] picks the component
        /// within that branch.
        /// </summary>
        public void UpdateQLJCModelWithStress(OpenGLControlProfessional currentControl, int step, double scale,
            StressType sType, BeamForceType bType, TrussForceType tType,
            int[] ST, System.Windows.Forms.ProgressBar pBar1, bool iszz)
        {
            try
            {
                int count = -1;
                _Isaddzz = iszz;
                pBar1.Visible = true;
                pBar1.Value = 0;
                pBar1.Minimum = 0;
                // Here every element kind counts, so Maximum is the sum of cells, beams, trusses
                // and shells.
                pBar1.Maximum = CellList.Count + BeamList.Count + TrussList.Count + Shelllist.Count;
                pBar1.Step = 1;

                #region  赋予应力备用
                if (CellList.Count > 0)
                {
                    // Cell colour and positions are computed only when cells exist. The legend is
                    // then the cell stress range for sType divided by 1000, so a stressMax of
                    // 250000 shows as 250.
                    GetCellColor(sType, step);
                    GetCellPos(step, scale);
                    currentControl.StressMax = System.Convert.ToDouble(stressMax[System.Convert.ToInt32(sType)]) / 1000;
                    currentControl.StressMin = System.Convert.ToDouble(stressMin[System.Convert.ToInt32(sType)]) / 1000;
                }
                // Beam and truss colours are refreshed but never set the legend here; only the
                // cell and shell branches write StressMax and StressMin.
                if (BeamList.Count > 0)
                {
                    GetForceRange(step);
                    GetBeamColor(bType, step);
                }
                if (TrussList.Count > 0)
                {
                    GetTrussForceRange(step);
                    GetTrussColor(tType, step);
                }
                // When shells exist, their range is assigned after the cell range, so it replaces
                // the cell range as the displayed legend.
                if (Shelllist.Count > 0)
                {
                    if (ST[0] == 0)//单元
                    {
                        // ST[1] values from 0 to 5 map directly onto ShellVectorType; for example,
                        // 3 becomes ShellVectorType value 3.
                        if (0 <= ST[1] && ST[1] <= 5)//内力
                        {
                            ShellVectorType sct = (ShellVectorType)ST[1];
                            GetShellForceRange(step);
                            GetShellColor(sct, step);
                            currentControl.StressMax = System.Convert.ToDouble(ShellVectorMax[System.Convert.ToInt32(sct)]);
                            currentControl.StressMin = System.Convert.ToDouble(ShellVectorMin[System.Convert.ToInt32(sct)]);
                        }
                        else if (6 <= ST[1] && ST[1] <= 13)//应变
                        {
                            // Strain components start at 6, so ST[1] = 8 becomes ShellStrainType
                            // value 2.
                            ShellStrainType sst = (ShellStrainType)(ST[1] - 6);
                            GetShellStrainRange(step);
                            GetShellColor(sst, step);
                            currentControl.StressMax = System.Convert.ToDouble(ShellStrainMax[System.Convert.ToInt32(sst)]);
                            currentControl.StressMin = System.Convert.ToDouble(ShellStrainMin[System.Convert.ToInt32(sst)]);
                        }
                        else//应力
                        {
                            // Every remaining value lands here and is offset by 14, so 14 becomes
                            // ShellStressType value 0; a negative ST[1] also reaches this branch.
                            ShellStressType sss = (ShellStressType)(ST[1] - 14);
                            GetShellStressRange(step);
                            GetShellColor(sss, step);
                            currentControl.StressMax = System.Convert.ToDouble(ShellStressMax[System.Convert.ToInt32(sss)]);
                            currentControl.StressMin = System.Convert.ToDouble(ShellStressMin[System.Convert.ToInt32(sss)]);
                        }
                    }
                    // Checked separately from ST[0] == 0. Any ST[0] other than 0 or 1 leaves shell
                    // colours and the legend as they were after the cell branch.
                    if (ST[0] == 1)//只有内力
                    {
                        GetFilmFormRange(step);
                        // Force components are counted from 1 in ST[1], so 1 becomes FilmForceType
                        // value 0.
                        FilmForceType fft = (FilmForceType)(ST[1] - 1);
                        GetShellColor(fft, step);
                        currentControl.StressMax = System.Convert.ToDouble(FilmForceMax[System.Convert.ToInt32(fft)]);
                        currentControl.StressMin = System.Convert.ToDouble(FilmForceMin[System.Convert.ToInt32(fft)]);
                    }
                }
                #endregion

                #region  加入结点及注释
                // Node labels follow the same slot rules as in UpdateLingGeModeWithStress. Here
                // they come after all colour and position work.
                foreach (int ID in NodeList.Keys)
                {
                    Node node = NodeList[ID];
                    count++;

                    if (node.nodetype == Nodetype.pt)
                    {
                        LeaderLabel labelNode = new LeaderLabel(node.Pos, node.NodeID.ToString(),
                           5, Label.LeaderType.NODE, false, NodeIDColor);
                        currentControl.labels[count] = labelNode;


                        if (MNNID == node.NodeID)
                        {
                            count++;
                            LeaderLabel label1 = new LeaderLabel(node.Pos,
                             "MN", 5, Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[count] = label1;

                        }
                        if (MXNID == node.NodeID)
                        {
                            count++;
                            LeaderLabel label1 = new LeaderLabel(node.Pos,
                               "MX", 5, Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[count] = label1;

                        }

                    }
                    else if (node.nodetype == Nodetype.Refer_pt)
                    {
                        LeaderLabel labelNode = new LeaderLabel(node.Pos, node.NodeID.ToString(),
                         5, Label.LeaderType.OTHERS, false, NodeIDColor);
                        currentControl.labels[count] = labelNode;
                    }
                }

                #endregion

                #region 加入cell及注释
                foreach (int key in CellList.Keys)
                {
                    Cell cell;
                    CellList.TryGetValue(key, out cell);


                    Quads entity;

                    entity = new Quads(cell, true, System.Drawing.Color.Gray, true, ElementType.THREE_DIM_ELEMENTS);

                    // The cell's label position is refreshed after its Quads is built and before
                    // CentreUpdatePos is read for the label.
                    cell.GetShapeModleCellIDPos();

                    // Normals are copied from the entity already in the slot rather than
                    // recomputed, so that slot must hold a Quads; any other type throws
                    // InvalidCastException into the catch.
                    entity.normals = ((Quads)currentControl.entities[cell.CellInEntitiesID]).normals;//for normals
                    entity.EntityID = currentControl.entities[cell.CellInEntitiesID].EntityID;//for normals

                    currentControl.entities[cell.CellInEntitiesID] = entity;
                    pBar1.PerformStep();
                    count++;
                    LeaderLabel labelCellId = new LeaderLabel(cell.CentreUpdatePos,
                      cell.CellID.ToString(), 5,
                      Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelCellId;
                }
                #endregion

                #region 加入beam及注释
                // Beams are rebuilt with the same width and section rules as in
                // UpdateLingGeModeWithStress.
                foreach (int key in BeamList.Keys)
                {
                    Beam beam;
                    BeamList.TryGetValue(key, out beam);
                    beam.GetCentreUpadatePos();
                    Entity entity;
                    if (!_IsshowOrigianl)
                    {
                        if (_EqualWidth <= 0.005f)
                        {
                            entity = new Line(beam.BeamID,
                                beam.BeginNode, beam.EndNode, beam.ReferNode, true,
                                 ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(beam.BeamID,
                            beam.BeginNode.Pos, beam.EndNode.Pos,
                            _EqualWidth);
                            entity = new Group(volume,
                                beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                    }
                    else
                    {
                        if (beam.W > 0.005f && beam.Wb > 0.005f && beam.Height > 0.005f)
                        {
                            Geometry.Volume volume = GetBeamcell(beam.BeamID,
                          beam.BeginNode.Pos, beam.EndNode.Pos,
                          beam.Y, beam.X, beam.Xb, beam.W, beam.Wb, beam.Height);
                            entity = new Group(volume,
                                beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            entity = new Line(beam.BeamID,
                              beam.BeginNode, beam.EndNode, beam.ReferNode, true,
                               ElementType.BEAM_ELEMENTS);
                        }
                    }

                    entity.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                    currentControl.entities[beam.BeamInEntitiesID] = entity;
                    pBar1.PerformStep();
                    count++;
                    LeaderLabel labelBeamId = new LeaderLabel(beam.CentreUpadatePos,
                      beam.BeamID.ToString(), 5,
                      Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelBeamId;
                }
                #endregion

                #region 加入truss及注释
                foreach (int key in TrussList.Keys)
                {
                    Truss truss;
                    TrussList.TryGetValue(key, out truss);
                    truss.GetCentreUpdatePos();
                    Entity entity;
                    if (!_IsshowOrigianl)
                    {
                        if (_EqualWidth <= 0.005f)
                        {
                            // Truss lines here get no colour argument, and truss volumes use the
                            // begin node colour.
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(truss.TrussID,
                            truss.BeginNode.Pos, truss.EndNode.Pos,
                            _EqualWidth);
                            entity = new Group(volume,
                                truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    else
                    {
                        if (truss.width <= 0.005f)
                        {
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(truss.TrussID,
                            truss.BeginNode.Pos, truss.EndNode.Pos,
                            truss.width);
                            entity = new Group(volume,
                                truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }

                    entity.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                    currentControl.entities[truss.TrussInEntitiesID] = entity;
                    pBar1.PerformStep();
                    count++;
                    LeaderLabel labelBeamId = new LeaderLabel(truss.CenterUpdataPt,
                                truss.TrussID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelBeamId;
                }
                #endregion

                #region 加入shell及注释
                // Shells are split by shelltype: FOUR becomes a Quads and THERE becomes a
                // Pentahedral. A shell of any other type keeps its old entity but still advances
                // the bar and gets a label.
                foreach (int key in Shelllist.Keys)
                {
                    Shell shell;
                    Shelllist.TryGetValue(key, out shell);
                    shell.GetCenterUpdatept();
                    if (shell.shelltype == SHELLTPE.FOUR)
                    {
                        Quads entity = new Quads(shell, true, System.Drawing.Color.Gray, true, ElementType.SHELL_ELEMENTS);
                        // As with cells, normals and EntityID come from the entity being replaced,
                        // so the entity type already in the slot must match the shell type.
                        entity.normals = ((Quads)currentControl.entities[shell.CellInEntitiesID]).normals;//for normals
                        entity.EntityID = currentControl.entities[shell.CellInEntitiesID].EntityID;//for normals
                        currentControl.entities[shell.CellInEntitiesID] = entity;
                    }
                    if (shell.shelltype == SHELLTPE.THERE)
                    {
                        Pentahedral entity = new Pentahedral(shell, true, System.Drawing.Color.Gray, true);
                        entity.normals = ((Pentahedral)currentControl.entities[shell.CellInEntitiesID]).normals;//for normals
                        entity.EntityID = currentControl.entities[shell.CellInEntitiesID].EntityID;//for normals
                        currentControl.entities[shell.CellInEntitiesID] = entity;
                    }
                    pBar1.PerformStep();

                    count++;
                    LeaderLabel labelCellId = new LeaderLabel(shell.CentreUpdatePos,
                      shell.CellID.ToString(), 5,
                      Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelCellId;
                }
                // Value is still 0 here only when all four collections are empty.
                if (pBar1.Value == pBar1.Maximum || pBar1.Value == 0)
                {
                    System.Threading.Thread.Sleep(200);
                    pBar1.Visible = false;
                    pBar1.Value = 0;
                }
                #endregion
            }
            catch (Exception ex)
            {
                // The exception message is appended to the fixed prefix, and the bar is hidden
                // whatever its current value.
                MessageBox.Show("应力云图浏览有误！" + ex.Message, "结果查询模块");
                pBar1.Visible = false;
            }
        }

        /// <summary>
        /// 添加载荷
        /// </summary>
        /// <param name="pos"></param>
        /// <param name="dir"></param>
        /// <param name="size"></param>
        /// <returns></returns>
        private List<Geometry.Volume> GetLoad(Geometry.Point3D pos, Geometry.Vector dir, float size)
        {
            // Builds an arrow pointing along dir with its tip at pos: a 16-sided shaft and a cone
            // head, returned as two volumes with the shaft first. Lengths scale with size and with
            // the length of dir.
            List<Geometry.Volume> volumes = new List<Geometry.Volume>();
            List<Geometry.Point3D> pots1 = new List<Geometry.Point3D>();
            List<Geometry.Point3D> pots2 = new List<Geometry.Point3D>();
            List<Geometry.Face> faces = new List<Geometry.Face>();
            // Shaft outline: 16 points on a circle of radius size/10 in the XY plane, spaced PI/8
            // (22.5 degrees) apart and starting from (0, size/10, 0). With size 10, the radius is
            // 1.
            for (int i = 0; i < 16; i++)
            {
                Geometry.Point3D point = new Geometry.Point3D(
                    (float)(0 + size / 10 * Math.Sin(Math.PI / 8 * i)),
                    (float)(0 + size / 10 * Math.Cos(Math.PI / 8 * i)), 0);
                pots1.Add(point);
            }
            // Head base: the same 16 angles at radius size/5, twice the shaft radius. With size
            // 10, the radius is 2.
            for (int i = 0; i < 16; i++)
            {
                Geometry.Point3D point = new Geometry.Point3D(
                    (float)(0 + size / 5 * Math.Sin(Math.PI / 8 * i)),
                    (float)(0 + size / 5 * Math.Cos(Math.PI / 8 * i)), 0);
                pots2.Add(point);
            }
            Geometry.Face face1 = new Geometry.Face(pots1);
            Geometry.Face face2 = new Geometry.Face(pots2);

            // Both outlines are built around +Z and then rotated onto dir, so dir alone decides
            // which way the arrow points.
            face1 = Geometry.Face.GetRotatedFace(new Geometry.Vector(0, 0, 1), dir, face1);
            // The shaft base sits at pos - size*dir and is stretched by 0.65*size*dir, so it ends
            // at pos - 0.35*size*dir. With size 10 and a unit dir, the shaft spans from 10 to 3.5
            // behind the tip.
            face1 = face1.PingYi(face1, pos - size * dir);//弧形面平移

            Geometry.Volume volume1 = new Geometry.Volume().Strench(face1, 0.65f * size * dir);//拉伸生成曲柱体

            face2 = Geometry.Face.GetRotatedFace(new Geometry.Vector(0, 0, 1), dir, face2);
            // The head base starts exactly where the shaft ends, 0.35*size*dir behind pos.
            face2 = face2.PingYi(face2, pos - 0.35f * size * dir);

            volumes.Add(volume1);
            // Each edge of the head base is joined to pos as one triangle, forming the cone sides
            // with pos as the apex.
            foreach (Geometry.Edge line in face2.EdgeList)
            {
                List<Geometry.Point3D> pots3 = new List<Geometry.Point3D>();
                pots3.Add(pos);
                pots3.Add(line.beginPoint);
                pots3.Add(line.endPoint);
                Geometry.Face face3 = new Geometry.Face(pots3);
                faces.Add(face3);
            }

            // The base face closes the cone, so volume2 holds the side triangles plus this base.
            faces.Add(face2);
            Geometry.Volume volume2 = new Geometry.Volume(faces);
            volumes.Add(volume2);
            return volumes;
        }

        #endregion

        /// <summary>
        /// 挠度极值
        /// </summary>
        /// <param name="smx"></param>
        /// <param name="step"></param>
        /// <returns></returns>
        public bool Getwyjz(ref double smx, int step)
        {
            // GetDisRange works out the range for the step. smx receives dismax on both paths, so
            // on failure the caller still gets whatever dismax holds, along with false and a
            // message box.
            if (!GetDisRange(step))
            {
                MessageBox.Show("第" + step.ToString() + "工况节点位移极值计算有误！", "结果查询模块");
                smx = dismax;
                return false;
            }
            smx = dismax;
            return true;
        }
        /// <summary>
        /// 模态极值
        /// </summary>
        /// <param name="smx"></param>
        /// <param name="step"></param>
        /// <returns></returns>
        public bool GetModaljz(ref double smx, int step)
        {
            // Same pattern for a mode: GetModalDisRange is asked for the step, and smx again takes
            // dismax whether or not it succeeded.
            if (!GetModalDisRange(step))
            {
                MessageBox.Show("第" + step.ToString() + "阶模态极值计算有误！", "结果查询模块");
                smx = dismax;
                return false;
            }
            smx = dismax;
            return true;
        }
        /// <summary>
        /// Refreshes the whole model for a step coloured by displacement; the legend shows the
        /// displacement range rather than a stress range. scale goes to the position routines, and
        /// isaddzz is stored in _Isaddzz first.
        /// </summary>
        public  void UpdateQLJCModelWithDisplace(OpenGLControlProfessional currentControl, int step, double scale,
            System.Windows.Forms.ProgressBar progressBar1, bool isaddzz)
        {
            try
            {
                int count = -1;
                _Isaddzz = isaddzz;
                progressBar1.Visible = true;
                progressBar1.Value = 0;
                progressBar1.Minimum = 0;
                progressBar1.Maximum = CellList.Count + BeamList.Count + TrussList.Count + Shelllist.Count;
                progressBar1.Step = 1;

                #region  赋予应力备用
                // Shell models take the shell displacement colours and positions. Otherwise the
                // cell routines run even when CellList is empty, so every model without shells
                // goes through GetCellColorByDisplace and GetCellPos.
                if (Shelllist.Count > 0)
                {
                    GetShellColorByDisplace(step);
                    GetShellPos(step, scale);
                }
                else
                {
                    GetCellColorByDisplace(step);
                    GetCellPos(step, scale);
                }
                // The displacement range is multiplied by 1000 for the legend, so a dismax of
                // 0.012 shows as 12.
                currentControl.StressMax = System.Convert.ToDouble(dismax) * 1000;
                currentControl.StressMin = System.Convert.ToDouble(dismin) * 1000;
                #endregion


                #region  加入结点及注释
                // Node labels are written only after the positions above are updated, using the
                // same slot rules as the stress updates.
                foreach (int ID in NodeList.Keys)
                {
                    Node node = NodeList[ID];
                    count++;

                    if (node.nodetype == Nodetype.pt)
                    {
                        LeaderLabel labelNode = new LeaderLabel(node.Pos, node.NodeID.ToString(),
                           5, Label.LeaderType.NODE, false, NodeIDColor);
                        currentControl.labels[count] = labelNode;


                        if (MNNID == node.NodeID)
                        {
                            count++;
                            LeaderLabel label1 = new LeaderLabel(node.Pos,
                             "MN", 5, Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[count] = label1;

                        }
                        if (MXNID == node.NodeID)
                        {
                            count++;
                            LeaderLabel label1 = new LeaderLabel(node.Pos,
                               "MX", 5, Label.LeaderType.BIAOZI, true, Color.Black);
                            currentControl.labels[count] = label1;

                        }

                    }
                    else if (node.nodetype == Nodetype.Refer_pt)
                    {
                        LeaderLabel labelNode = new LeaderLabel(node.Pos, node.NodeID.ToString(),
                         5, Label.LeaderType.OTHERS, false, NodeIDColor);
                        currentControl.labels[count] = labelNode;
                    }
                }

                #endregion

                #region 加入cell及注释
                foreach (int key in CellList.Keys)
                {

                    Cell cell;
                    CellList.TryGetValue(key, out cell);

                    Quads entity;
                    entity = new Quads(cell, true, System.Drawing.Color.Gray, true, ElementType.THREE_DIM_ELEMENTS);

                    cell.GetShapeModleCellIDPos();
                    // Normals and EntityID are copied from the entity being replaced, so the slot
                    // at CellInEntitiesID must already hold a Quads.
                    entity.normals = ((Quads)currentControl.entities[cell.CellInEntitiesID]).normals;//for normals
                    entity.EntityID = currentControl.entities[cell.CellInEntitiesID].EntityID;//for normals
                    currentControl.entities[cell.CellInEntitiesID] = entity;
                    progressBar1.PerformStep();
                    count++;
                    LeaderLabel labelCellId = new LeaderLabel(cell.CentreUpdatePos,
                      cell.CellID.ToString(), 5,
                      Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelCellId;
                }
                #endregion

                #region 加入beam及注释
                // Beams use the same width and section rules as in the stress updates.
                foreach (int key in BeamList.Keys)
                {
                    Beam beam;
                    BeamList.TryGetValue(key, out beam);
                    beam.GetCentreUpadatePos();
                    Entity entity;
                    if (!_IsshowOrigianl)
                    {
                        if (_EqualWidth <= 0.005f)
                        {
                            entity = new Line(beam.BeamID,
                                beam.BeginNode, beam.EndNode, beam.ReferNode, true,
                                 ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(beam.BeamID,
                            beam.BeginNode.Pos, beam.EndNode.Pos,
                            _EqualWidth);
                            entity = new Group(volume,
                                beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                    }
                    else
                    {
                        if (beam.W > 0.005f && beam.Wb > 0.005f && beam.Height > 0.005f)
                        {
                            Geometry.Volume volume = GetBeamcell(beam.BeamID,
                          beam.BeginNode.Pos, beam.EndNode.Pos,
                          beam.Y, beam.X, beam.Xb, beam.W, beam.Wb, beam.Height);
                            entity = new Group(volume,
                                beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            entity = new Line(beam.BeamID,
                              beam.BeginNode, beam.EndNode, beam.ReferNode, true,
                               ElementType.BEAM_ELEMENTS);
                        }
                    }

                    entity.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                    currentControl.entities[beam.BeamInEntitiesID] = entity;
                    progressBar1.PerformStep();
                    count++;
                    LeaderLabel labelBeamId = new LeaderLabel(beam.CentreUpadatePos,
                      beam.BeamID.ToString(), 5,
                      Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelBeamId;
                }
                #endregion

                #region 加入truss及注释
                foreach (int key in TrussList.Keys)
                {
                    Truss truss;
                    TrussList.TryGetValue(key, out truss);
                    truss.GetCentreUpdatePos();
                    Entity entity;
                    if (!_IsshowOrigianl)
                    {
                        if (_EqualWidth <= 0.005f)
                        {
                            // As in UpdateQLJCModelWithStress, truss lines get no colour argument
                            // and truss volumes use the begin node colour.
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(truss.TrussID,
                            truss.BeginNode.Pos, truss.EndNode.Pos,
                            _EqualWidth);
                            entity = new Group(volume,
                                truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    else
                    {
                        if (truss.width <= 0.005f)
                        {
                            entity = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume volume = GetBeam(truss.TrussID,
                            truss.BeginNode.Pos, truss.EndNode.Pos,
                            truss.width);
                            entity = new Group(volume,
                                truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }

                    entity.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                    currentControl.entities[truss.TrussInEntitiesID] = entity;
                    progressBar1.PerformStep();
                    count++;
                    LeaderLabel labelBeamId = new LeaderLabel(truss.CenterUpdataPt,
                                truss.TrussID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelBeamId;
                }
                #endregion

                #region 加入shell及注释
                foreach (int key in Shelllist.Keys)
                {
                    Shell shell;
                    Shelllist.TryGetValue(key, out shell);
                    shell.GetCenterUpdatept();
                    if (shell.shelltype == SHELLTPE.FOUR)
                    {
                        Quads entity = new Quads(shell, true, System.Drawing.Color.Gray, true, ElementType.SHELL_ELEMENTS);
                        entity.normals = ((Quads)currentControl.entities[shell.CellInEntitiesID]).normals;
                        entity.EntityID = currentControl.entities[shell.CellInEntitiesID].EntityID;
                        currentControl.entities[shell.CellInEntitiesID] = entity;
                    }
                    if (shell.shelltype == SHELLTPE.THERE)
                    {
                        Pentahedral entity = new Pentahedral(shell, true, System.Drawing.Color.Gray, true);
                        entity.normals = ((Pentahedral)currentControl.entities[shell.CellInEntitiesID]).normals;//for normals
                        entity.EntityID = currentControl.entities[shell.CellInEntitiesID].EntityID;//for normals
                        currentControl.entities[shell.CellInEntitiesID] = entity;
                    }
                    progressBar1.PerformStep();
                    // Hides the bar as soon as the last shell steps. Value is then reset to 0, so
                    // the check after the loop also passes and pauses another 200 ms.
                    if (progressBar1.Value == progressBar1.Maximum)
                    {
                        System.Threading.Thread.Sleep(200);
                        progressBar1.Visible = false;
                        progressBar1.Value = 0;
                    }
                    count++;
                    LeaderLabel labelCellId = new LeaderLabel(shell.CentreUpdatePos,
                      shell.CellID.ToString(), 5,
                      Label.LeaderType.CELL, false, _CellIDColor);
                    currentControl.labels[count] = labelCellId;
                }
                // Also covers models with no shells, where the in-loop check never runs, and the
                // all-empty case where Value stays 0.
                if (progressBar1.Value == progressBar1.Maximum || progressBar1.Value == 0)
                {
                    System.Threading.Thread.Sleep(200);
                    progressBar1.Visible = false;
                    progressBar1.Value = 0;
                }
                #endregion
            }
            catch (Exception ex)
            {
                // Any failure leaves the entities and labels written so far in place and hides the
                // bar.
                MessageBox.Show("位移云图浏览有误！" + ex.Message, "结果查询模块");
                progressBar1.Visible = false;
            }
        }
    }
}
