/*
 * Turns the model's node, solid cell, shell, truss, beam and constraint collections into labels
 * and drawable entities on an OpenGLControlProfessional. It then lets callers show or hide those
 * labels and look up, for each step, the node IDs that hold extreme result values.
 * ShowModelWithoutResult fills the control's labels and entities dictionaries, keying each new
 * item by the dictionary's Count at insertion time, and empties the cell, shell and constraint
 * collections once it has drawn them. GetLabs collects element and node IDs from every entity in
 * the control into two selection sets, which the Show_ label methods read when isall is false. The
 * extreme-value getters index the per-step Beam, Truss, Shell and Solid extreme records and pick
 * one ID field according to the requested result type.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Geometry;


namespace openglFramework
{
    public partial class Bridge3DShow
    {
        /// <summary>
        /// 显示，不带结果用
        /// </summary>
        /// <param name="currentControl"></param>
        /// <param name="progressBar1"></param>
        /// <param name="edgecolor"></param>
        /// <param name="Issolidevis">实体是否显示</param>
        /// <param name="IsBeamGB">梁是否显示圆径</param>
        public void ShowModelWithoutResult(OpenGLControlProfessional currentControl, ProgressBar progressBar1, Color edgecolor, bool Issolidevis = true, bool IsBeamGB = true)
        {
            // num counts processed items across the four element loops and the constraint loop,
            // and it drives progressBar1.Value. Nodes are not counted, which matches the Maximum
            // set below. Any exception from here on is caught at the end and shown in a message
            // box. Whatever entities and labels were added before the failure stay in the control.
            int num = 0;
            try
            {

                ///添加系列标签引用
                currentControl.SeriesList = this.SeriesList;

                progressBar1.Visible = true;
                ///设置最大值
                progressBar1.Maximum = this.CellList.Count + this.BeamList.Count + this.TrussList.Count + this.Shelllist.Count + this.ConstraintList.Count;
                progressBar1.Step = 1;

                ///计时
                int t1 = DateTime.Now.Minute * 60 + DateTime.Now.Second;

                // Each node gets at most one leader label. Nodes of type pt get NODE labels and
                // Refer_pt nodes get OTHERS labels; the Show_ methods later use this kind to tell
                // ordinary nodes from reference nodes. Nodes of any other type get no label.
                foreach (int nodeid in this.NodeList.Keys)
                {
                    Node currentnode = NodeList[nodeid];
                    // When LISANFA is zero, only nodes whose ID is at most the count stored under
                    // AllCellNum's beam-element key are labelled. For example, with that count at
                    // 50, node 51 gets no label. The indexer throws if the key is absent, and the
                    // outer catch reports it.
                    if (LISANFA != 0 || currentnode.NodeID <= AllCellNum["梁单元"])
                    {
                        if (currentnode.nodetype == Nodetype.pt)
                        {
                            // The label text is the node ID written as a decimal string. The Show_
                            // methods convert it back with Convert.ToInt32 to match it against the
                            // selected node IDs.
                            LeaderLabel TmpLabel = new LeaderLabel(currentnode.PosOrigin, currentnode.NodeID.ToString(), 5, Label.LeaderType.NODE, false, this.NodeIDColor);
                            // A label's key is the labels dictionary's Count before insertion, so
                            // keys run 0, 1, 2 and so on as long as nothing is removed. The label
                            // keeps the same number in LabelIDinLables.
                            TmpLabel.LabelIDinLables = currentControl.labels.Count;
                            currentControl.labels.Add(TmpLabel.LabelIDinLables, TmpLabel);
                        }
                        if (currentnode.nodetype == Nodetype.Refer_pt)
                        {
                            LeaderLabel TmpLabel = new LeaderLabel(currentnode.PosOrigin, currentnode.NodeID.ToString(),5, Label.LeaderType.OTHERS, false, this.NodeIDColor);
                            TmpLabel.LabelIDinLables = currentControl.labels.Count;
                            currentControl.labels.Add(TmpLabel.LabelIDinLables, TmpLabel);
                        }
                    }
                }

                int nowSeconds = DateTime.Now.Minute * 60 + DateTime.Now.Second;
                // elapsedSeconds is built from minute*60+second. This goes negative
                // across an hour boundary, and the result is only assigned, never read.
                int elapsedSeconds = nowSeconds - t1;

                t1 = DateTime.Now.Minute * 60 + DateTime.Now.Second;
                // Each solid cell becomes a Quads entity tagged THREE_DIM_ELEMENTS, plus a CELL
                // label at the cell centre that carries the cell ID.
                foreach (int celliid in this.CellList.Keys)
                {
                    Cell currentCell;
                    // The key comes from the same dictionary's Keys, so this lookup finds the
                    // cell.
                    CellList.TryGetValue(celliid, out currentCell);

                    Quads cellentity = new Quads(currentCell, currentCell.cellColor, edgecolor, true, ElementType.THREE_DIM_ELEMENTS);
                    // The entity key is the current entities Count. The ContainsKey guard skips
                    // the add only when a key of that value is already present. The cell stores
                    // the key in CellInEntitiesID so it can find its entity later.
                    currentCell.CellInEntitiesID = currentControl.entities.Count;
                    if (!currentControl.entities.ContainsKey(currentCell.CellInEntitiesID))
                    {
                        // Visibility from Issolidevis is applied only to solid cells. Shells,
                        // trusses and beams keep whatever visibility their constructors give them,
                        // except for the explicit settings in the beam loop.
                        cellentity.Visible = Issolidevis;
                        currentControl.entities.Add(currentCell.CellInEntitiesID, cellentity);
                    }
                    // Count is read after the add, when it is one larger, so EntityID ends up one
                    // above the dictionary key: key 7 gives EntityID 8. If the add was skipped,
                    // EntityID equals the key.
                    cellentity.EntityID = currentControl.entities.Count;

                    LeaderLabel TmpLabel1 = new LeaderLabel( currentCell.CentreOriginPos, currentCell.CellID.ToString(),5, Label.LeaderType.CELL, false, _CellIDColor);
                    TmpLabel1.LabelIDinLables = currentControl.labels.Count;

                    currentControl.labels.Add(TmpLabel1.LabelIDinLables, TmpLabel1);
                    num++;
                    progressBar1.Value = num;
                    // Once the running count reaches Maximum, the bar pauses briefly so the full
                    // bar stays on screen, then hides and resets to zero. The same block follows
                    // every loop, because the last counted item can come from any of them.
                    if (progressBar1.Value == progressBar1.Maximum)
                    {
                        System.Threading.Thread.Sleep(20);
                        progressBar1.Visible = false;
                        progressBar1.Value = 0;
                    }
                }

                // Cells are removed after drawing, so a later call draws no solid cells unless the
                // list is refilled. The Quads entities keep their own Cell references, which
                // GetLabs reads later.
                CellList.Clear();

                nowSeconds = DateTime.Now.Minute * 60 + DateTime.Now.Second;
                elapsedSeconds = nowSeconds - t1;


                // Shells use the same keying as solid cells but are tagged SHELL_ELEMENTS and keep
                // their default visibility. They get ID labels only when LISANFA equals exactly 1,
                // whereas node labels need only a non-zero LISANFA.
                foreach (Int32 shellid in this.Shelllist.Keys)
                {
                    Shell currentShell;
                    Shelllist.TryGetValue(shellid, out currentShell);
                    // The Shell is passed as a Cell, so Quads draws it through the same Cell-based
                    // constructor that the solid cells use.
                    Cell currentCell = currentShell;
                    Quads shellentity = new Quads(currentCell, currentShell.cellColor, edgecolor, true, ElementType.SHELL_ELEMENTS);
                    currentShell.CellInEntitiesID = currentControl.entities.Count;
                     if (!currentControl.entities.ContainsKey(currentShell.CellInEntitiesID))
                    {
                        currentControl.entities.Add(currentShell.CellInEntitiesID, shellentity);
                    }
                    shellentity.EntityID = currentControl.entities.Count;
                    if (LISANFA == 1)
                    {
                        LeaderLabel TmpLabel1= new LeaderLabel(currentCell.CentreOriginPos, currentCell.CellID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor);
                        TmpLabel1.LabelIDinLables = currentControl.labels.Count;

                        currentControl.labels.Add(TmpLabel1.LabelIDinLables, TmpLabel1);
                    }
                    num++;
                    progressBar1.Value = num;
                    if (progressBar1.Value == progressBar1.Maximum)
                    {
                        System.Threading.Thread.Sleep(20);
                        progressBar1.Visible = false;
                        progressBar1.Value = 0;
                    }
                }

                // Shells are cleared after drawing, like cells, so a second call draws no shells
                // unless the list is refilled.
                Shelllist.Clear();

                t1 = DateTime.Now.Minute * 60 + DateTime.Now.Second;


                // Each truss is drawn either as a thin line or as a volume, and gets a CELL label
                // at its centre point that carries the truss ID.
                foreach (Int32 TrussId in this.TrussList.Keys)
                {
                    Truss cureenttruss;
                    TrussList.TryGetValue(TrussId, out cureenttruss);

                    // If a truss's two end positions compare equal, a message is shown and the
                    // whole method returns. Items not yet processed, including every beam and
                    // constraint, are then not drawn, and the progress bar is left as it is.
                    if (cureenttruss.BeginNode.PosOrigin == cureenttruss.EndNode.PosOrigin)
                    {
                        MessageBox.Show(cureenttruss.TrussID + "号杆单元定义有误：起点坐标与终点坐标相同！", "3D显示模块");
                        return;

                    }
                    float tmpradius;
                    // When _IsshowOrigianl is false, every truss uses the shared _EqualWidth;
                    // otherwise each truss uses its own width. A radius of 0.005 or less is too
                    // thin for a volume, so a width of 0.004 gives a Line and 0.02 gives a volume
                    // Group.
                    if (!_IsshowOrigianl)
                    {
                        tmpradius = _EqualWidth;
                    }
                    else
                    {
                        tmpradius = cureenttruss.width;
                    }
  
                    Entity enti;

                    //杆
                    if (tmpradius <= 0.005f)
                    {
                        Line currentbeam = new Line(cureenttruss.TrussID, cureenttruss.BeginNode, cureenttruss.EndNode,cureenttruss.TrussColor,true,false,ElementType.TRUSS_ELEMENTS);
                        enti = currentbeam;
                    }
                    else
                    {
                        // GetBeam builds the volume from the original end positions and the chosen
                        // radius. The Group records both end node IDs so that GetLabs can read
                        // them back; no reference node ID is passed for trusses.
                        Geometry.Volume trusVolume = GetBeam(cureenttruss.TrussID, cureenttruss.BeginNode.PosOrigin, cureenttruss.EndNode.PosOrigin, tmpradius);
                        
                        Group tmpGroup = new Group(trusVolume, cureenttruss.TrussColor, true, ElementType.TRUSS_ELEMENTS, cureenttruss.BeginNode.NodeID, cureenttruss.EndNode.NodeID);
                        enti = tmpGroup;
                    }
                    // Trusses are keyed like cells, and each stores its key in TrussInEntitiesID.
                    cureenttruss.TrussInEntitiesID = currentControl.entities.Count;
                    if (!currentControl.entities.ContainsKey(cureenttruss.TrussInEntitiesID))
                    {
                        currentControl.entities.Add(cureenttruss.TrussInEntitiesID, enti);
                    }
                    enti.EntityID = currentControl.entities.Count;
                    LeaderLabel TmpLabel1 = new LeaderLabel( cureenttruss.CenterOriginalPt, cureenttruss.TrussID.ToString(),5,Label.LeaderType.CELL, false, _CellIDColor);
                    TmpLabel1.LabelIDinLables = currentControl.labels.Count;

                    currentControl.labels.Add(TmpLabel1.LabelIDinLables, TmpLabel1);

                    num++;
                    progressBar1.Value = num;
                    if (progressBar1.Value == progressBar1.Maximum)
                    {
                        System.Threading.Thread.Sleep(200);
                        progressBar1.Visible = false;
                        progressBar1.Value = 0;
                    }

                }

                nowSeconds = DateTime.Now.Minute * 60 + DateTime.Now.Second;
                elapsedSeconds = nowSeconds - t1;
                ///梁
                foreach (Int32 BeamId in this.BeamList.Keys)
                {

                    

                    // Beams follow the truss pattern but also pass the reference node. The Line or
                    // Group keeps it, so GetLabs can add it to the selected node IDs.
                    Beam currentbeam;
                    BeamList.TryGetValue(BeamId, out currentbeam);
                    // A beam whose start and end compare equal ends the method in the same way as
                    // a degenerate truss, so later beams and all constraints are not drawn.
                    if (currentbeam.BeginNode.PosOrigin == currentbeam.EndNode.PosOrigin)
                    {
                        MessageBox.Show(currentbeam.BeamID + "号梁单元定义有误：起点与终点相同！", "3D显示模块");
                        return;
                    }
                    Entity enti;

                    ///梁单元控制显示模式
                    if (!_IsshowOrigianl)
                    {
                        // In uniform mode, _EqualWidth decides line versus volume for every beam.
                        // Volumes are built by GetBeam from the nodes' Pos values, while the truss
                        // volumes above use PosOrigin.
                        if (_EqualWidth <= 0.005f)
                        {
                            Line currentbeam1 = new Line(currentbeam.BeamID, currentbeam.BeginNode, currentbeam.EndNode, currentbeam.ReferNode,true, currentbeam.beamColor, ElementType.BEAM_ELEMENTS);
                            enti = currentbeam1;
                        }
                        else
                        {
                            Geometry.Volume trusVolume = GetBeam(currentbeam.BeamID, currentbeam.BeginNode.Pos, currentbeam.EndNode.Pos, _EqualWidth);
                            Group tmpGroup = new Group(trusVolume, currentbeam.beamColor, true, ElementType.BEAM_ELEMENTS, currentbeam.BeginNode.NodeID, currentbeam.EndNode.NodeID,currentbeam.ReferNode.NodeID);
                            enti = tmpGroup;
                        }
                    }
                    else  //该方式下显示实体梁
                    {
                        // In section mode, a beam is drawn as a line if any one of W, Wb or Height
                        // is 0.005 or less. For example, W 0.3, Wb 0.3 and Height 0.004 still give
                        // a Line. Otherwise GetBeamcell builds a solid from the Y, X and Xb values
                        // and the three section sizes.
                        if (currentbeam.W <= 0.005f || currentbeam.Wb <= 0.005f || currentbeam.Height <= 0.005f)
                        {
                            Line currentbeam1 = new Line(currentbeam.BeamID, currentbeam.BeginNode, currentbeam.EndNode, currentbeam.ReferNode,true, currentbeam.beamColor, ElementType.BEAM_ELEMENTS);
                            enti = currentbeam1;
                        }
                        else
                        {
                            Geometry.Volume trusVolume = GetBeamcell(currentbeam.BeamID, currentbeam.BeginNode.Pos, currentbeam.EndNode.Pos, currentbeam.Y, currentbeam.X, currentbeam.Xb, currentbeam.W, currentbeam.Wb, currentbeam.Height);
                            Group tmpGroup = new Group(trusVolume, currentbeam.beamColor, true, ElementType.BEAM_ELEMENTS, currentbeam.BeginNode.NodeID, currentbeam.EndNode.NodeID,currentbeam.ReferNode.NodeID);
                            enti = tmpGroup;
                            enti.Visible = true;
                        }
                    }
                    // Beams are keyed like cells and trusses, and each stores its key in
                    // BeamInEntitiesID.
                    currentbeam.BeamInEntitiesID = currentControl.entities.Count;
                    if (!currentControl.entities.ContainsKey(currentbeam.BeamInEntitiesID))
                    {
                        ///对于梁单元来说实体形式并不需要显示
                        if (enti.ElemType == ElementType.ISO_BEAM_ELEMENTS)
                        {
                            enti.Visible = IsBeamGB;
                        }
                        currentControl.entities.Add(currentbeam.BeamInEntitiesID, enti);
                    }
                    enti.EntityID = currentControl.entities.Count;
                    LeaderLabel TmpLabel1 = new LeaderLabel( currentbeam.CentreOriginPos, currentbeam.BeamID.ToString(), 5,Label.LeaderType.CELL, false, _CellIDColor);
                    TmpLabel1.LabelIDinLables = currentControl.labels.Count;

                    currentControl.labels.Add(TmpLabel1.LabelIDinLables, TmpLabel1);

                    num++;
                    progressBar1.Value = num;
                    if (progressBar1.Value == progressBar1.Maximum)
                    {
                        System.Threading.Thread.Sleep(200);
                        progressBar1.Visible = false;
                        progressBar1.Value = 0;
                    }
                }
                // Each constraint becomes a ConstraintEntity with empty text in constraintLabels,
                // which is kept apart from entities and labels. GetLabs and the Show_ methods
                // therefore never touch constraints. The source list is enumerated directly here
                // rather than through keys.
                foreach (FEMConstraint cons in this.ConstraintList)
                {
                    ConstraintEntity condraw = new ConstraintEntity(cons, "", true);
                    currentControl.constraintLabels.Add(condraw);
                    num++;
                    progressBar1.Value = num;
                    if (progressBar1.Value == progressBar1.Maximum)
                    {
                        System.Threading.Thread.Sleep(200);
                        progressBar1.Visible = false;
                        progressBar1.Value = 0;
                    }
                }
                // Constraints are cleared after drawing, like cells and shells, so a second call
                // redraws none of them.
                ConstraintList.Clear();
            }
            catch (Exception ex)
            {
                // Only the exception message is shown. Labels and entities added before the
                // failure are not rolled back.
                MessageBox.Show(ex.Message, "3D显示模块");
            }

        }
        /// <summary>
        /// Sizes load symbols from the spread of the nodes' Pos coordinates. The bounding box
        /// starts at plus and minus 1000000, so those start values limit the box for coordinates
        /// outside that range. With no nodes at all, dz is 2000000, so the size comes out at about
        /// 333333.
        /// </summary>
        private float findLoadSize()
        {
            Geometry.Point3D maxPoint = new Geometry.Point3D(-1000000, -1000000, -1000000);
            Geometry.Point3D minPoint = new Geometry.Point3D(1000000, 1000000, 1000000);
            foreach (int nodeid in NodeList.Keys)
            {
                Node currentnode = NodeList[nodeid];
                maxPoint.x = Math.Max(maxPoint.x, currentnode.Pos.x);
                maxPoint.y = Math.Max(maxPoint.y, currentnode.Pos.y);
                maxPoint.z = Math.Max(maxPoint.z, currentnode.Pos.z);
                minPoint.x = Math.Min(minPoint.x, currentnode.Pos.x);
                minPoint.y = Math.Min(minPoint.y, currentnode.Pos.y);
                minPoint.z = Math.Min(minPoint.z, currentnode.Pos.z);
            }
            float dx = Math.Abs(maxPoint.x - minPoint.x);
            float dy = Math.Abs(maxPoint.y - minPoint.y);
            float dz = Math.Abs(maxPoint.z - minPoint.z);
            // The inner Min can never exceed dz, so the Max always returns dz and the size is dz /
            // 6. A model spanning z from 0 to 30 gives 5. A model flat in z gives 0, which the
            // floor below raises to 0.1.
            float loadsize = Math.Max(Math.Min(dx, dz), dz) / 6;
            if (loadsize < 0.01f)
            {
                loadsize = 0.1F;
            }
            return loadsize;
        }

        /// <summary>
        /// Sets label visibility from three switches, checked in a fixed order: reference-node
        /// labels first, then node labels, then cell labels. Only objects whose exact type is
        /// LeaderLabel are touched. A label of an enabled kind is recoloured and shown when isall
        /// is true or its ID is in the matching selection set built by GetLabs. If it is not in
        /// that set, its visibility is left unchanged rather than hidden. A label whose kind is not
        /// enabled is hidden; for example, with IsRefer_pt false every OTHERS label falls through
        /// to the hidden branch.
        /// </summary>
        public void Show_ReferNode_Node_Cell_Index(bool IsRefer_pt, bool IsShowNode, bool IsShowCell, OpenGLControlProfessional currentControl, bool isall)
        {


            foreach (Label tmplable in currentControl.labels.Values)
            {

                if (tmplable.GetType() == typeof(LeaderLabel))
                {
                    if (IsRefer_pt && tmplable.leadType == Label.LeaderType.OTHERS)
                    {
                        // Convert.ToInt32 parses the label text that ShowModelWithoutResult set to
                        // the numeric ID; text that is not an integer throws, and nothing here
                        // catches it. Reference-node labels are matched against node IDs, and
                        // GetLabs adds reference nodes for beam lines and groups.
                        if (isall || currentControl.SelectedEntityNodeIDs.Contains(Convert.ToInt32(tmplable.text)))
                        {
                            tmplable.LabelColor = NodeIDColor;
                            tmplable.Visible = true;
                        }

                    }
                    else
                    {
                        if (IsShowNode && tmplable.leadType == Label.LeaderType.NODE)
                        {
                            if (isall || currentControl.SelectedEntityNodeIDs.Contains(Convert.ToInt32(tmplable.text)))
                            {
                                tmplable.LabelColor = NodeIDColor;
                                tmplable.Visible = true;
                            }
                        }
                        else
                        {
                            if (IsShowCell && tmplable.leadType == Label.LeaderType.CELL)
                            {
                                // Cell labels are matched against SelectedEntityIDs. For Group
                                // entities GetLabs stores EntityID, so for volume-drawn trusses
                                // and beams the match is made against that number rather than the
                                // element ID shown on the label.
                                if (isall || currentControl.SelectedEntityIDs.Contains(Convert.ToInt32(tmplable.text)))
                                {
                                    tmplable.LabelColor = CellIDColor;
                                    tmplable.Visible = true;
                                }
                            }
                            else
                            {
                                tmplable.Visible = false;
                            }
                        }
                    }

                }
            }


        }

        /// <summary>
        /// Clears SelectedEntityNodeIDs and SelectedEntityIDs and refills them from every entity in
        /// currentControl.entities, dispatching on the runtime type's full name. Because the names
        /// are compared exactly, subclasses of Quads, Line or Group and all other entity types add
        /// nothing. Every entity must cast to EntityStandard, otherwise an InvalidCastException
        /// escapes this method. A node shared by several elements is added once for each entity
        /// that uses it.
        /// </summary>
        public void GetLabs(OpenGLControlProfessional currentControl)
        {


            currentControl.SelectedEntityNodeIDs.Clear();
            currentControl.SelectedEntityIDs.Clear();
            foreach (Entity tmpenti in currentControl.entities.Values)
            {
                EntityStandard tmpenti1 = (EntityStandard)(object)tmpenti;

                Type tmpenty = tmpenti1.GetType();
                if (tmpenty.FullName == "openglFramework.Quads")
                {
                    Quads tmpquad = (Quads)(object)tmpenti1;
                    // A Quads entity adds its cell's ID and every node of that cell.
                    currentControl.SelectedEntityIDs.Add(tmpquad.Cell.CellID);
                    foreach (Node currentnode in tmpquad.Cell.NodeList)
                    {
                        currentControl.SelectedEntityNodeIDs.Add(currentnode.NodeID);
                    }

                }
                else
                {
                    if (tmpenty.FullName == "openglFramework.Line")
                    {
                        Line tmplien = (Line)(object)tmpenti1;
                        currentControl.SelectedEntityIDs.Add(tmplien.LineID);
                        currentControl.SelectedEntityNodeIDs.Add(tmplien.Begiannode.NodeID);
                        currentControl.SelectedEntityNodeIDs.Add(tmplien.Endnode.NodeID);
                        // Only beam lines add the reference node; truss lines are built without
                        // one.
                        if (tmplien.ElemType == ElementType.BEAM_ELEMENTS)
                        {
                            currentControl.SelectedEntityNodeIDs.Add(tmplien.Refernode.NodeID);
                        }

                    }
                    else
                    {
                        if (tmpenty.FullName == "openglFramework.Group")
                        {
                            Group tmpgro=(Group)(object)tmpenti1;
                            // A Group adds its EntityID, which ShowModelWithoutResult sets to the
                            // entity key plus one, and not the beam or truss ID. It also adds
                            // three node IDs; for truss groups built without a reference node ID,
                            // whatever ReferNodeID holds is added too.
                            currentControl.SelectedEntityIDs.Add(tmpgro.EntityID);
                            currentControl.SelectedEntityNodeIDs.Add(tmpgro.BegainNodeID);
                            currentControl.SelectedEntityNodeIDs.Add(tmpgro.EndNodeID);
                            currentControl.SelectedEntityNodeIDs.Add(tmpgro.ReferNodeID);
                        }
                    }

                }

            }

        }


        /// <summary>
        /// Uses the same decision order as Show_ReferNode_Node_Cell_Index, but without the
        /// reference-node branch and without recolouring: node labels first, then cell labels,
        /// otherwise hidden. OTHERS labels for reference nodes are therefore always hidden here.
        /// Labels of an enabled kind that are not in the selection set keep their current
        /// visibility.
        /// </summary>
        public void Show_Node_Cell_Index(bool IsShowNode, bool IsShowCell, OpenGLControlProfessional currentControl, bool isall)
        {

            

            foreach (Label tmplable in currentControl.labels.Values)
            {

                if (tmplable.GetType() == typeof(LeaderLabel))
                {
                    if (IsShowNode && tmplable.leadType == Label.LeaderType.NODE)
                    {
                        if (isall || currentControl.SelectedEntityNodeIDs.Contains(Convert.ToInt32(tmplable.text)))
                        {
                            tmplable.Visible = true;
                        }
                    }
                    else
                    {
                        if (IsShowCell && tmplable.leadType == Label.LeaderType.CELL)
                        {
                            if (isall || currentControl.SelectedEntityIDs.Contains(Convert.ToInt32(tmplable.text)))
                            {
                                tmplable.Visible = true;
                            }
                        }
                        else
                        {
                            tmplable.Visible = false;
                        }
                    }

                }
            }


        }
        /// <summary>
        /// 提取 梁 某工况下最小值对应的 节点号
        /// </summary>
        /// <param name="step">时步</param>
        /// <param name="bType">类型</param>
        /// <returns>对应的 节点号</returns>
        private int GetBeam_MNNODEID(int step, BeamForceType bType)
        {
            // Returns 0 when the guard finds too few recorded steps; otherwise step is used
            // directly to index Beam_ExtreNodes. With 3 records and step 5, 3 < 4 holds, so the
            // result is 0. A stored ID of 0 and the guard's 0 look the same to the caller.
            int result = 0;
            if (Beam_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
            {
                BeamNodeIndexExtre currentBeamNodeIndexExtre = Beam_ExtreNodes[step];

                switch (bType)
                {
                    case BeamForceType.R_FORCE:
                       {
                           // R_FORCE returns the R force minimum ID.
                           result = currentBeamNodeIndexExtre.R_Force_Min_ID;
                           break;
                       }
                    case BeamForceType.T_FORCE:
                       {
                           result = currentBeamNodeIndexExtre.T_Force_Min_ID;
                           break;
                       }
                    case BeamForceType.S_FORCE:
                       {
                           result = currentBeamNodeIndexExtre.S_Force_Min_ID;
                           break;
                       }
                    case BeamForceType.R_MOMENT:
                       {
                           result = currentBeamNodeIndexExtre.R_Moment_Min_ID;
                           break;
                       }
                    case BeamForceType.S_MOMENT:
                       {
                           result = currentBeamNodeIndexExtre.S_Moment_Min_ID;
                           break;
                       }
                    default :
                    {
                        result = currentBeamNodeIndexExtre.R_Moment_Min_ID;
                        break;
                    }
                }
                
            }
           return result;
        }

        /// <summary>
        /// Mirrors the minimum getter for maximum node IDs, with the same step guard and the same 0
        /// result when it fails. The cases are listed in a different order, but each named type
        /// still maps to its own maximum field.
        /// </summary>
        private int GetBeam_MXNODEID(int step, BeamForceType  bType)
        {
            int result = 0;
            if (Beam_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
            {

                 BeamNodeIndexExtre currentBeamNodeIndexExtre = Beam_ExtreNodes[step];

                 switch (bType)
                 {
                     case BeamForceType.R_FORCE:
                         {
                             result = currentBeamNodeIndexExtre.R_Force_Max_ID;
                             break;
                         }
                     case BeamForceType.S_FORCE:
                         {
                             result = currentBeamNodeIndexExtre.S_Force_Max_ID;
                             break;
                         }
                     case BeamForceType.T_FORCE:
                         {
                             result = currentBeamNodeIndexExtre.T_Force_Max_ID;
                             break;
                         }
                     case BeamForceType.R_MOMENT:
                         {
                             result = currentBeamNodeIndexExtre.R_Moment_Max_ID;
                             break;
                         }
                     case BeamForceType.S_MOMENT:
                         {
                             // S_MOMENT returns the S moment maximum ID, and any unlisted type
                             // returns T_Moment_Max_ID. The minimum getter above falls back to
                             // R_Moment_Min_ID instead.
                             result = currentBeamNodeIndexExtre.S_Moment_Max_ID;
                             break;
                         }
                     default:
                         {
                             result = currentBeamNodeIndexExtre.T_Moment_Max_ID;
                             break;
                         }
                 }
                    
               
            }
            return result;
        }

        /// <summary>
        /// Uses the same step guard over Truss_ExtreNodes, returning 0 when it fails. TRUSS_FORCE
        /// and TRUSS_STRAIN have their own cases; every other TrussForceType returns Stress_Min_ID.
        /// </summary>
        private int GetTruss_MNNOEDID(int step, TrussForceType tType)
        {
            int result = 0;
            if (Truss_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
            {
                TrussNodeIndexExtre currentTrussNodeIndexExtre = Truss_ExtreNodes[step];
               
                switch (tType)
                {
                    case TrussForceType.TRUSS_FORCE:
                       {
                           result = currentTrussNodeIndexExtre.Force_Min_ID;
                           break;
                       }
                    case TrussForceType.TRUSS_STRAIN:
                       {
                           result = currentTrussNodeIndexExtre.Strain_Min_ID;
                           break;
                       }
                    default:
                       {
                           result = currentTrussNodeIndexExtre.Stress_Min_ID;
                           break;
                       }
                }

            }
            return result;
        }
        /// <summary>
        /// Maximum counterpart of the truss minimum getter. It has the same guard, and every
        /// TrussForceType other than force and strain returns Stress_Max_ID.
        /// </summary>
        private int GetTruss_MXNOEID(int step, TrussForceType tType)
        {
            int result = 0;
            if (Truss_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
            {
                TrussNodeIndexExtre currentTrussNodeIndexExtre = Truss_ExtreNodes[step];
               
                switch (tType)
                {
                    case TrussForceType.TRUSS_FORCE:
                        {
                            result = currentTrussNodeIndexExtre.Force_Max_ID;
                            break;
                        }
                    case TrussForceType.TRUSS_STRAIN:
                        {
                            result = currentTrussNodeIndexExtre.Strain_Max_ID;
                            break;
                        }
                    default:
                        {
                            result = currentTrussNodeIndexExtre.Stress_Max_ID;
                            break;
                        }
                }

            }
            return result;
        }

        /// <summary>
        /// 提取 壳 某工况下min对应的 节点号
        /// </summary>
        /// <param name="step">工况</param>
        /// <param name="fType">类型</param>
        /// <returns>对应的 节点号</returns>
        private int GetShell_MNNODEID(int step, FilmForceType fType)
        {
            // Looks up the shell record for the step after the same guard, returning 0 when it
            // fails. Nx and Ny have their own cases; every other FilmForceType returns
            // _Nxy_Min_ID.
            int result = 0;

            if (Shell_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
            {
                ShellNodeIndexExtre currentShellNodeIndexExtre = Shell_ExtreNodes[step];
              
                switch (fType)
                {
                    case FilmForceType.Nx:
                        {
                            result = currentShellNodeIndexExtre._Nx_Min_ID;
                            break;
                        }
                    case FilmForceType.Ny:
                        {
                            result = currentShellNodeIndexExtre._Ny_Min_ID;
                            break;
                        }
                    default:
                        {
                            result = currentShellNodeIndexExtre._Nxy_Min_ID;
                            break;
                        }
                }

            }
            
            return result;
        }
        private int GetShell_MXNODEID(int step, FilmForceType fType)
        {
            // Maximum counterpart of the shell minimum getter. It has the same guard, and every
            // FilmForceType other than Nx and Ny falls back to _Nxy_Max_ID.
            int result = 0;

            if (Shell_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
            {
               ShellNodeIndexExtre currentShellNodeIndexExtre = Shell_ExtreNodes[step];
              
              
                switch (fType)
                {
                    case FilmForceType.Nx:
                        {
                            result = currentShellNodeIndexExtre._Nx_Max_ID;
                            break;
                        }
                    case FilmForceType.Ny:
                        {
                            result = currentShellNodeIndexExtre._Ny_Max_ID;
                            break;
                        }
                    default:
                        {
                            result = currentShellNodeIndexExtre._Nxy_Max_ID;
                            break;
                        }
                }
            }
           return result;
        }

        private int GetSolid_MNNODEID(int step, StressType sType)
        {
            // Uses the same guard over Solid_ExtreNodes, returning 0 when it fails. Ten types have
            // their own cases: the three normal stresses, the three shears, p, q, and the first
            // and second principal stresses. Every other StressType returns Principal_3rd_Min_ID.
            // XZ_SHEAR reads the Tzx field.
            int result = 0;
            
            if (Solid_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
           {
                SolidNodeIndexExtre currentExtreNode = Solid_ExtreNodes[step];
                
               
                switch (sType)
                {
                    case StressType.X_STRESS:
                        {
                            result = currentExtreNode.Sgmx_Min_ID;
                            break;
                        }
                    case StressType.Y_STRESS:
                        {
                            result = currentExtreNode.Sgmy_Min_ID;
                            break;
                        }
                    case StressType.Z_STRESS:
                        {
                            result = currentExtreNode.Sgmz_Min_ID;
                            break;
                        }
                    case StressType.XY_SHEAR:
                        {
                            result = currentExtreNode.Txy_Min_ID;
                            break;
                        }
                    case StressType.XZ_SHEAR:
                        {
                            result = currentExtreNode.Tzx_Min_ID;
                            break;
                        }
                    case StressType.YZ_SHEAR:
                        {
                            result = currentExtreNode.Tyz_Min_ID;
                            break;
                        }
                    case StressType.AVER_NORMAL_STRESS:
                        {
                            result = currentExtreNode.p_Min_ID;
                            break;
                        }
                    case StressType.GENER_SHEAR_STRESS:
                        {
                            result = currentExtreNode.q_Min_ID;
                            break;
                        }
                    case StressType.PRIN_1_ST:
                        {
                            result = currentExtreNode.Principal_1st_Min_ID;
                            break;
                        }
                    case StressType.PRIN_2_ST:
                        {
                            result = currentExtreNode.Principal_2nd_Min_ID;
                            break;
                        }
                    default:
                        {
                            result = currentExtreNode.Principal_3rd_Min_ID;
                            break;
                        }
                }
                
            }

            return result;
        }
        private int GetSolid_MXNODEID(int step, StressType sType)
        {
            // Maximum counterpart of the solid minimum getter. It has the same guard and the same
            // case layout, with XZ_SHEAR reading Tzx_Max_ID and every other type returning
            // Principal_3rd_Max_ID.
            int result = 0;
            if (Solid_ExtreNodes.Count < (step - 1))
            {
                result = 0;
            }
            else
            {
                SolidNodeIndexExtre currentExtreNode = Solid_ExtreNodes[step];
                
                
                switch (sType)
                {
                    case StressType.X_STRESS:
                        {
                            result = currentExtreNode.Sgmx_Max_ID;
                            break;
                        }
                    case StressType.Y_STRESS:
                        {
                            result = currentExtreNode.Sgmy_Max_ID;
                            break;
                        }
                    case StressType.Z_STRESS:
                        {
                            result = currentExtreNode.Sgmz_Max_ID;
                            break;
                        }
                    case StressType.XY_SHEAR:
                        {
                            result = currentExtreNode.Txy_Max_ID;
                            break;
                        }
                    case StressType.XZ_SHEAR:
                        {
                            result = currentExtreNode.Tzx_Max_ID;
                            break;
                        }
                    case StressType.YZ_SHEAR:
                        {
                            result = currentExtreNode.Tyz_Max_ID;
                            break;
                        }
                    case StressType.AVER_NORMAL_STRESS:
                        {
                            result = currentExtreNode.p_Max_ID;
                            break;
                        }
                    case StressType.GENER_SHEAR_STRESS:
                        {
                            result = currentExtreNode.q_Max_ID;
                            break;
                        }
                    case StressType.PRIN_1_ST:
                        {
                            result = currentExtreNode.Principal_1st_Max_ID;
                            break;
                        }
                    case StressType.PRIN_2_ST:
                        {
                            result = currentExtreNode.Principal_2nd_Max_ID;
                            break;
                        }
                    default:
                        {
                            result = currentExtreNode.Principal_3rd_Max_ID;
                            break;
                        }
                }
                
               
            }

           return result;
        }
    }
}
