using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Geometry;

namespace openglFramework
{
    /// <summary>
    /// The rest of Bridge3DShow: the element, constraint and load adders the callers use, the
    /// display with results, the result ranges (which also record the nodes holding the extremes)
    /// and the colouring and deformed positions that the Update*With* methods call.
    /// isaddzz (_Isaddzz) true takes the absolute results, false the differences to step 1.
    /// </summary>
    public partial class Bridge3DShow
    {
        #region adders
        /// <summary>Empties the model for a new one (as a new object is).</summary>
        public void Initiate()
        {
            _SeriesList.Clear(); _NodeList.Clear(); _CellList.Clear(); _Shelllist.Clear(); _BeamList.Clear(); TrussList.Clear();
            TruckList.Clear(); LoadList.Clear(); ConstraintList.Clear(); cellsDeadTime.Clear();
            Solid_ExtreNodes.Clear(); Shell_ExtreNodes.Clear(); Truss_ExtreNodes.Clear(); Beam_ExtreNodes.Clear();
            Triangles.Clear(); ProCelllist.Clear(); SubdivisionCells.Clear(); _CellIDInEntity.Clear(); _AllCellNum.Clear();
            initialExtreStress();
            initialDis();
        }

        /// <summary>A truss between two existing nodes in an existing series.</summary>
        public bool AddTruss(int SeriID, int TrussID, int StartNodeID, int EndNodeID, float width, Color color)
        {
            Node n0, n1;
            if (!_NodeList.TryGetValue(StartNodeID, out n0) || !_NodeList.TryGetValue(EndNodeID, out n1) || !SeriesList.ContainsKey(SeriID))
                return false;
            Truss truss = new Truss { BeginNode = n0, EndNode = n1, TrussID = TrussID, width = width, TrussColor = color };
            truss.CenterOriginalPt = (n0.PosOrigin + n1.PosOrigin) / 2;
            truss.CenterUpdataPt = truss.CenterOriginalPt;
            SeriesList[SeriID].TrussList.Add(truss);
            TrussList.Add(TrussID, truss);
            return true;
        }

        /// <summary>A beam between two existing nodes, oriented by a reference node, with its
        /// section (Y, X, Xb, W, Wb, Height as GetBeamcell takes them), colour and kind (0 an
        /// ordinary beam, otherwise a rigid arm).</summary>
        public bool AddBeam(int SeriID, int BeamID, int StartNodeID, int EndNodeID, int Reference_PtID,
            float Y, float X, float Xb, float W, float Wb, float Height, Color color, int beamElemType)
        {
            Node n0, n1, n2;
            if (!_NodeList.TryGetValue(StartNodeID, out n0) || !_NodeList.TryGetValue(EndNodeID, out n1)
                || !_NodeList.TryGetValue(Reference_PtID, out n2) || !SeriesList.ContainsKey(SeriID))
                return false;
            n2.nodetype = Nodetype.Refer_pt;
            Beam beam = new Beam(n0, n1, n2, BeamID) { W = W, Wb = Wb, Height = Height, beamColor = color, BeamElemtpye = beamElemType };
            beam.X = X; beam.Xb = Xb; beam.Y = Y;
            beam.CentreOriginPos = (n0.PosOrigin + n1.PosOrigin) / 2;
            SeriesList[SeriID].BeamList.Add(beam);
            BeamList.Add(BeamID, beam);
            return true;
        }

        /// <summary>The form that gives a section value beside the width (not drawn).</summary>
        public bool AddTruss(int SeriID, int TrussID, int StartNodeID, int EndNodeID, float width, float section)
        {
            return AddTruss(SeriID, TrussID, StartNodeID, EndNodeID, width, Color.Green);
        }

        /// <summary>A four-node shell (thickness is not drawn).</summary>
        public bool Addshell(int SeriID, int ShellID, int ptId0, int ptId1, int ptId2, int ptId3, float thickness, Color color)
        {
            return AddShellNodes(SeriID, ShellID, new[] { ptId0, ptId1, ptId2, ptId3 }, color);
        }

        public bool Addshell(int SeriID, int ShellID, int ptId0, int ptId1, int ptId2, int ptId3, float thickness)
        {
            return AddShellNodes(SeriID, ShellID, new[] { ptId0, ptId1, ptId2, ptId3 }, Color.Gray);
        }

        /// <summary>A three-node shell.</summary>
        public bool Addshell(int SeriID, int ShellID, int ptId0, int ptId1, int ptId2, float thickness)
        {
            return AddShellNodes(SeriID, ShellID, new[] { ptId0, ptId1, ptId2 }, Color.Gray);
        }

        bool AddShellNodes(int SeriID, int ShellID, int[] ids, Color color)
        {
            if (!SeriesList.ContainsKey(SeriID)) return false;
            Shell shell = new Shell { CellID = ShellID, cellColor = color, shelltype = ids.Length == 4 ? SHELLTPE.FOUR : SHELLTPE.THERE };
            foreach (int id in ids)
            {
                Node n;
                if (!_NodeList.TryGetValue(id, out n)) return false;
                shell.NodeList.Add(n);
            }
            shell.GetCentrePoint();
            SeriesList[SeriID].ShellList.Add(shell);
            Shelllist.Add(ShellID, shell);
            return true;
        }

        /// <summary>A support at pt, restraining along dir.</summary>
        public bool AddConstraintValue(Vector dir, Point3D pt)
        {
            if (ReferenceEquals(pt, null) || dir == null) return false;
            ConstraintList.Add(new FEMConstraint(dir, pt, ConstraintList.Count + 1));
            return true;
        }

        /// <summary>A point load of the given value along dir at pt, kept under groupID.</summary>
        public void AddLoadValue(int groupID, Vector dir, Point3D pt, double value, Color color, bool isShowText)
        {
            List<Load> loads;
            if (!LoadList.TryGetValue(groupID, out loads)) LoadList.Add(groupID, loads = new List<Load>());
            int id = 0;
            foreach (List<Load> l in LoadList.Values) id += l.Count;
            loads.Add(new Load(dir, pt, value, id + 1, color, isShowText));
        }

        /// <summary>
        /// Shows (or hides) the loads of the step as arrows ending at their points, findLoadSize
        /// long, with the value beside the tail when the load shows its text.
        /// </summary>
        public void ShowLoad(bool isShow, OpenGLControlProfessional currentControl, int step)
        {
            float size = findLoadSize();
            foreach (List<Load> loads in LoadList.Values)
                foreach (Load load in loads)
                {
                    if (load.LoadEntityID >= 0)
                        for (int k = load.LoadEntityID; k < load.LoadEntityID + 3; k++)
                            if (currentControl.entities.ContainsKey(k)) currentControl.entities[k].Visible = false;
                    currentControl.loadLabels.RemoveAll(l => l is LeaderLabel && ((LeaderLabel)l).LabelIDinLables == -load.LoadID);
                    if (!isShow || load.Step != step) continue;
                    Vector d = new Vector(load.Direct.x, load.Direct.y, load.Direct.z);
                    d.Normalize();
                    Point3D tail = load.Pos - size * d;
                    Vector side = Vector.Cross(d, Math.Abs(d.z) < 0.9 ? new Vector(0, 0, 1) : new Vector(1, 0, 0));
                    side.Normalize();
                    load.LoadEntityID = currentControl.entities.Count;
                    currentControl.entities.Add(load.LoadEntityID, new Line(load.LoadID, tail, load.Pos, load.LoadColor, ElementType.TRUSS_ELEMENTS));
                    currentControl.entities.Add(load.LoadEntityID + 1, new Line(load.LoadID, load.Pos - 0.25f * size * d + 0.1f * size * side, load.Pos, load.LoadColor, ElementType.TRUSS_ELEMENTS));
                    currentControl.entities.Add(load.LoadEntityID + 2, new Line(load.LoadID, load.Pos - 0.25f * size * d - 0.1f * size * side, load.Pos, load.LoadColor, ElementType.TRUSS_ELEMENTS));
                    if (load.isShowText)
                    {
                        LeaderLabel text = new LeaderLabel(tail, load.LoadValue.ToString("0.###"), 5, Label.LeaderType.OTHERS, true, load.LoadColor);
                        text.LabelIDinLables = -load.LoadID;
                        currentControl.loadLabels.Add(text);
                    }
                }
            currentControl.Invalidate();
        }
        #endregion

        #region display with results
        /// <summary>
        /// Builds the entities and labels for a result display and keeps the model, so that the
        /// Update*With* methods can colour and move it. show[0] shows solids and shells, show[1]
        /// beams and trusses, show[2] the supports (a missing entry counts as 0).
        /// </summary>
        public void ShowModelWithResult(OpenGLControlProfessional currentControl, int[] show)
        {
            Func<int, bool> on = i => show != null && show.Length > i && show[i] != 0;
            currentControl.SeriesList = SeriesList;
            int count = 0;
            foreach (Node node in NodeList.Values)
            {
                Label.LeaderType type = node.nodetype == Nodetype.Refer_pt ? Label.LeaderType.OTHERS : Label.LeaderType.NODE;
                currentControl.labels[count] = new LeaderLabel(node.Pos, node.NodeID.ToString(), 5, type, false, NodeIDColor) { LabelIDinLables = count };
                count++;
            }
            foreach (Cell cell in CellList.Values)
            {
                cell.CellInEntitiesID = currentControl.entities.Count;
                Quads q = new Quads(cell, cell.cellColor, Color.Black, on(0), ElementType.THREE_DIM_ELEMENTS);
                currentControl.entities.Add(cell.CellInEntitiesID, q);
                q.EntityID = currentControl.entities.Count;
                currentControl.labels[count] = new LeaderLabel(cell.CentreOriginPos, cell.CellID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor) { LabelIDinLables = count };
                count++;
            }
            foreach (Shell shell in Shelllist.Values)
            {
                shell.CellInEntitiesID = currentControl.entities.Count;
                Quads q = shell.shelltype == SHELLTPE.THERE ? new Pentahedral(shell, shell.cellColor, Color.Black, on(0))
                    : new Quads(shell, shell.cellColor, Color.Black, on(0), ElementType.SHELL_ELEMENTS);
                currentControl.entities.Add(shell.CellInEntitiesID, q);
                q.EntityID = currentControl.entities.Count;
                currentControl.labels[count] = new LeaderLabel(shell.CentreOriginPos, shell.CellID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor) { LabelIDinLables = count };
                count++;
            }
            foreach (Beam beam in BeamList.Values)
            {
                beam.BeamInEntitiesID = currentControl.entities.Count;
                Line l = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, on(1), beam.beamColor, ElementType.BEAM_ELEMENTS);
                currentControl.entities.Add(beam.BeamInEntitiesID, l);
                l.EntityID = currentControl.entities.Count;
                currentControl.labels[count] = new LeaderLabel(beam.CentreOriginPos, beam.BeamID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor) { LabelIDinLables = count };
                count++;
            }
            foreach (Truss truss in TrussList.Values)
            {
                truss.TrussInEntitiesID = currentControl.entities.Count;
                Line l = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, truss.TrussColor, on(1), false, ElementType.TRUSS_ELEMENTS);
                currentControl.entities.Add(truss.TrussInEntitiesID, l);
                l.EntityID = currentControl.entities.Count;
                currentControl.labels[count] = new LeaderLabel(truss.CenterOriginalPt, truss.TrussID.ToString(), 5, Label.LeaderType.CELL, false, _CellIDColor) { LabelIDinLables = count };
                count++;
            }
            foreach (FEMConstraint cons in ConstraintList)
                currentControl.constraintLabels.Add(new ConstraintEntity(cons, "", on(2)));
            currentControl.Invalidate();
        }
        #endregion

        #region ranges
        static T Slot<T>(Dictionary<int, T> d, int step) where T : new()
        {
            T v;
            if (!d.TryGetValue(step, out v)) d.Add(step, v = new T());
            return v;
        }

        /// <summary>
        /// Averages each node's collected element stresses for the step (Node.TmpStress) into its
        /// Stresses/FStresses, and widens the solid stress range with them.
        /// </summary>
        public void GetNodeStressByManyNodes(int step)
        {
            SolidNodeIndexExtre ex = Slot(Solid_ExtreNodes, step);
            foreach (Node node in NodeList.Values)
                if (node.TmpStress.ContainsKey(step) && node.TmpStress[step].Count > 0)
                    node.GetNodeStressByManyNodes(ref stressMax, ref stressMin, ref ex, step, _Isaddzz);
            Solid_ExtreNodes[step] = ex;
        }

        public void GetForceRange(int step)
        {
            BeamNodeIndexExtre ex = Slot(Beam_ExtreNodes, step);
            foreach (Beam beam in BeamList.Values)
                foreach (Node node in new[] { beam.BeginNode, beam.EndNode })
                {
                    Dictionary<int, BeamVector> f = _Isaddzz ? node.Forces : node.FForces;
                    if (!f.ContainsKey(step)) continue;
                    ForceMax = node.GetMaxForces(ForceMax, f[step], ref ex);
                    ForceMin = node.GetMinForces(ForceMin, f[step], ref ex);
                }
            Beam_ExtreNodes[step] = ex;
        }

        public void GetTrussForceRange(int step)
        {
            TrussNodeIndexExtre ex = Slot(Truss_ExtreNodes, step);
            foreach (Truss truss in TrussList.Values)
                foreach (Node node in new[] { truss.BeginNode, truss.EndNode })
                {
                    Dictionary<int, TrussVector> f = _Isaddzz ? node.TrussForces : node.FTrussForces;
                    if (!f.ContainsKey(step)) continue;
                    TrussForceMax = node.GetMaxTrussForces(TrussForceMax, f[step], ref ex);
                    TrussForceMin = node.GetMinTrussForces(TrussForceMin, f[step], ref ex);
                }
            Truss_ExtreNodes[step] = ex;
        }

        IEnumerable<Node> ShellNodes()
        {
            HashSet<Node> seen = new HashSet<Node>();
            foreach (Shell shell in Shelllist.Values)
                foreach (Node n in shell.NodeList)
                    if (seen.Add(n)) yield return n;
        }

        /// <summary>Averages the shell internal forces at each node, then widens their range.</summary>
        public void GetShellForceRange(int step)
        {
            ShellVectorNodeIndexExtre ex = new ShellVectorNodeIndexExtre();
            foreach (Node node in ShellNodes())
            {
                if (node.TmpShellVector.ContainsKey(step)) node.GetShellVector(step);
                Dictionary<int, ShellVector> v = _Isaddzz ? node.ShellVector : node.FShellVector;
                if (!v.ContainsKey(step)) continue;
                ShellVectorMax = node.GetMaxShellVector(ShellVectorMax, v[step], ref ex);
                ShellVectorMin = node.GetMinShellVector(ShellVectorMin, v[step], ref ex);
            }
        }

        public void GetShellStrainRange(int step)
        {
            ShellStrainNodeIndexExtre ex = new ShellStrainNodeIndexExtre();
            foreach (Node node in ShellNodes())
            {
                if (node.TmpShellStrain.ContainsKey(step)) node.GetShellStrain(step);
                Dictionary<int, ShellStrain> v = _Isaddzz ? node.Shellstrain : node.FShellstrain;
                if (!v.ContainsKey(step)) continue;
                ShellStrainMax = node.GetMaxStrian(ShellStrainMax, v[step], ref ex);
                ShellStrainMin = node.GetMinStrain(ShellStrainMin, v[step], ref ex);
            }
        }

        public void GetShellStressRange(int step)
        {
            ShellStressNodeIndexExtre ex = new ShellStressNodeIndexExtre();
            foreach (Node node in ShellNodes())
            {
                if (node.TmpShellStress.ContainsKey(step)) node.GetShellStress(step);
                Dictionary<int, ShellStress> v = _Isaddzz ? node.Shellstress : node.FShellstress;
                if (!v.ContainsKey(step)) continue;
                ShellStressMax = node.GetMaxStress(ShellStressMax, v[step], ref ex);
                ShellStressMin = node.GetMinStress(ShellStressMin, v[step], ref ex);
            }
        }

        public void GetFilmFormRange(int step)
        {
            ShellNodeIndexExtre ex = Slot(Shell_ExtreNodes, step);
            foreach (Node node in ShellNodes())
            {
                if (node.TmpFlimForce.ContainsKey(step)) node.GetShellFilmForc(step);
                Dictionary<int, FilmForce> v = _Isaddzz ? node.FilmForce : node.FFilmForce;
                if (!v.ContainsKey(step)) continue;
                FilmForceMax = node.GetMaxFilmForce(FilmForceMax, v[step], ref ex);
                FilmForceMin = node.GetMinFilmForce(FilmForceMin, v[step], ref ex);
            }
            Shell_ExtreNodes[step] = ex;
        }
        #endregion

        #region colours
        /// <summary>Solid stress colours: the range over all nodes, the MN/MX nodes, then each
        /// node's colour.</summary>
        public void GetCellColor(StressType sType, int step)
        {
            GetNodeStressByManyNodes(step);
            MNNID = GetSolid_MNNODEID(step, sType);
            MXNID = GetSolid_MXNODEID(step, sType);
            int k = Convert.ToInt32(sType);
            foreach (Node node in NodeList.Values)
                if (node.Stresses.ContainsKey(step))
                    node.UpdateColor(sType, step, stressMax[k], stressMin[k], _Isaddzz);
        }

        public void GetBeamColor(BeamForceType bType, int step)
        {
            if (bType == BeamForceType.None) { CancelBeamColor(); return; }
            MNNID = GetBeam_MNNODEID(step, bType);
            MXNID = GetBeam_MXNODEID(step, bType);
            int k = Convert.ToInt32(bType);
            foreach (Beam beam in BeamList.Values)
            {
                beam.BeginNode.UpdateColor(bType, step, ForceMax[k], ForceMin[k], _Isaddzz);
                beam.EndNode.UpdateColor(bType, step, ForceMax[k], ForceMin[k], _Isaddzz);
            }
        }

        /// <summary>A truss carries one force, so it takes one colour, from its start node.</summary>
        public void GetTrussColor(TrussForceType tType, int step)
        {
            if (tType == TrussForceType.None) { CancelTrussColor(); return; }
            int k = Convert.ToInt32(tType);
            foreach (Truss truss in TrussList.Values)
            {
                Color c = truss.BeginNode.UpdateColor(tType, step, TrussForceMax[k], TrussForceMin[k], _Isaddzz);
                if (c == default(Color)) continue;
                // The line drawn for a truss in a result view takes its nodes' colour.
                truss.TrussColor = truss.BeginNode.NodeColor = truss.EndNode.NodeColor = c;
            }
        }

        /// <summary>Beams drawn in no result colour (grey) while trusses show theirs.</summary>
        public void CancelBeamColor()
        {
            foreach (Beam beam in BeamList.Values)
            {
                beam.BeginNode.NodeColor = Color.Gray;
                beam.EndNode.NodeColor = Color.Gray;
            }
        }

        public void CancelTrussColor()
        {
            foreach (Truss truss in TrussList.Values)
                truss.TrussColor = Color.Gray;
        }

        public void GetShellColor(ShellVectorType type, int step)
        {
            int k = Convert.ToInt32(type);
            foreach (Node node in ShellNodes()) node.UpdateColor(type, step, ShellVectorMax[k], ShellVectorMin[k], _Isaddzz);
        }

        public void GetShellColor(ShellStrainType type, int step)
        {
            int k = Convert.ToInt32(type);
            foreach (Node node in ShellNodes()) node.UpdateColor(type, step, ShellStrainMax[k], ShellStrainMin[k], _Isaddzz);
        }

        public void GetShellColor(ShellStressType type, int step)
        {
            int k = Convert.ToInt32(type);
            foreach (Node node in ShellNodes()) node.UpdateColor(type, step, ShellStressMax[k], ShellStressMin[k], _Isaddzz);
        }

        public void GetShellColor(FilmForceType type, int step)
        {
            MNNID = GetShell_MNNODEID(step, type);
            MXNID = GetShell_MXNODEID(step, type);
            int k = Convert.ToInt32(type);
            foreach (Node node in ShellNodes()) node.UpdateColor(type, step, FilmForceMax[k], FilmForceMin[k], _Isaddzz);
        }

        public void GetCellColorByDisplace(int step)
        {
            if (!GetDisRange(step)) return;
            foreach (Node node in NodeList.Values) node.UpdateColorByDisplace(step, dismax, dismin, _Isaddzz);
        }

        public void GetShellColorByDisplace(int step)
        {
            if (!GetDisRange(step)) return;
            foreach (Node node in ShellNodes()) node.UpdateColorByDisplace(step, dismax, dismin, _Isaddzz);
        }

        public void GetCellColorByBucklingDisplace(int step)
        {
            if (!GetBuckingDisRange(step)) return;
            foreach (Node node in NodeList.Values) node.UpdateColorByBucklingDisplace(step, dismax, dismin);
        }

        public void GetCellColorByModalDisplace(int step)
        {
            if (!GetModalDisRange(step)) return;
            foreach (Node node in NodeList.Values) node.UpdateColorByModalDisplace(step, dismax, dismin);
        }
        #endregion

        #region deformed positions
        /// <summary>Moves every node to its position under the step's displacement times scale.</summary>
        public void GetCellPos(int step, double scale)
        {
            foreach (Node node in NodeList.Values) node.UpdatePos(scale, step, _Isaddzz);
        }

        public void GetShellPos(int step, double scale)
        {
            foreach (Node node in ShellNodes()) node.UpdatePos(scale, step, _Isaddzz);
        }

        public void GetCellBucklingPos(int step, double scale)
        {
            foreach (Node node in NodeList.Values) node.UpdateBucklingPos(scale, step);
        }

        public void GetCellModalPos(int step, double scale)
        {
            foreach (Node node in NodeList.Values) node.UpdateModalPos(scale, step);
        }
        #endregion
    }
}
