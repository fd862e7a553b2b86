/*
 * Rebuilds the drawn shape of every beam and truss element and answers result queries at a point.
 * The three width setters walk BeamList and TrussList in key order. For each element they build
 * either a Line, when the width is at or under 0.005, or a volume Group, and put it into the
 * element's existing slot in currentControl.entities. The query methods find the nodes, solid cell
 * and beam nearest a point, interpolate node stresses or average node displacements along a
 * direction, and cache the cells that a numbered rectangle cuts. The shared flag _Isaddzz chooses
 * Stresses/Dises/Forces over FStresses/FDises/FForces throughout.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using Geometry;


namespace openglFramework
{
    public partial class Bridge3DShow
    {
        #region 初始化自己的文件格式
        /// <summary>
        /// 设置3D显示梁单元宽度的方法（Stress
        /// </summary>
        /// <param name="width">单元宽度 </param>
        public void SetBeamWidth(OpenGLControlProfessional currentControl, float width,Color color,bool IsshowOrinial)
        {

            // Any exception shows its message and ends the method normally, so elements already
            // rebuilt stay replaced and the rest keep their old entities.
            try
            {
                // Both fields are written before any element is checked, so they hold the new mode
                // and width even if the method stops early on a bad element.
                _IsshowOrigianl = IsshowOrinial;
                EqualWidth = width;
                Entity Tri;
                // Each beam's entity is replaced in place at its own slot rather than appended.
                foreach (int i in BeamList.Keys)
                {
                    Beam beam = new Beam();
                    // The placeholder Beam is overwritten here; because i comes from Keys, the
                    // lookup always finds the entry.
                    BeamList.TryGetValue(i, out beam);
                    // The method stops at the first zero-length beam it meets. Beams before it are
                    // already rebuilt, while later beams and all trusses keep their old entities.
                    if (beam.BeginNode.PosOrigin == beam.EndNode.PosOrigin)
                    {
                        MessageBox.Show(beam.BeamID.ToString() + "号梁单元定义有误：起点与终点相同！", "3D显示模块");
                        return;
                    }
                    // In equal-width mode every beam uses the caller's width and colour and
                    // ignores its own section sizes.
                    if(IsshowOrinial==false)
                    {
                        // The 0.005 threshold counts as zero width. For example, width 0.004 draws
                        // a plain line and 0.01 draws a box.
                        if (width <= 0.005f)
                        {
                            Tri = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, color, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            // The equal-width box fills the same six section slots that the
                            // original-section branch fills with Y, X, Xb, W, Wb and Height. For
                            // width 0.2 they become 0.1, 0.1, 0.1, 0.2, 0.2, 0.2.
                            Geometry.Volume BeamCell = GetBeamcell(beam.BeamID, beam.BeginNode.PosOrigin, beam.EndNode.PosOrigin,
                            width / 2f, width / 2f, width / 2f, width,
                            width, width);
                            Tri = new Group(BeamCell, color, true, ElementType.BEAM_ELEMENTS,beam.BeginNode.NodeID,beam.EndNode.NodeID);
                        }
                    }
                    else
                    {
                        // In original-section mode the beam falls back to a line if any one of W,
                        // Wb or Height is at or under 0.005, and it uses the beam's own colour
                        // instead of the argument.
                        if (beam.W <= 0.005f || beam.Wb <= 0.005f || beam.Height <= 0.005f)
                        {
                            Tri = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, beam.beamColor, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                        Geometry.Volume BeamCell = GetBeamcell(beam.BeamID, beam.BeginNode.PosOrigin, beam.EndNode.PosOrigin,
                            beam.Y, beam.X, beam.Xb, beam.W,
                            beam.Wb, beam.Height);
                            Tri = new Group(BeamCell, beam.beamColor, true, ElementType.BEAM_ELEMENTS, beam.BeginNode.NodeID, beam.EndNode.NodeID);
                        }
                    }
                        // A new entity goes in only when the control already holds at least one
                        // entity per beam, truss, cell and shell. Otherwise the new shape is built
                        // and then dropped. The check is on the total count only, not on this
                        // beam's own index.
                        if (currentControl.entities.Count >= BeamList.Count + TrussList.Count + CellList.Count + Shelllist.Count)
                        {
                            // The new entity takes over the old EntityID, so the slot keeps the
                            // same identity after the swap.
                            Tri.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                            currentControl.entities[beam.BeamInEntitiesID] = Tri;
                        };
                    
                }
                //杆单元
                foreach (int i in TrussList.Keys)
                {
                    Truss truss = new Truss();
                    // Same lookup pattern as for beams; the key always exists.
                    TrussList.TryGetValue(i, out truss);
                    // A zero-length truss ends the method here, after all beams have already been
                    // rebuilt.
                    if (truss.BeginNode.PosOrigin == truss.EndNode.PosOrigin)
                    {
                        MessageBox.Show(truss.TrussID.ToString() + "号杆单元定义有误：起点与终点相同！", "3D显示模块");
                        return;
                    }
                    if (IsshowOrinial == false)
                    {
                        if (width <= 0.005f)
                        {
                            Tri = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, color, true, false, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            // In equal-width mode GetBeam gets width / 2 here, while the
                            // original-section branch below passes truss.width unchanged.
                            Volume beam = GetBeam(truss.TrussID, truss.BeginNode.PosOrigin, truss.EndNode.PosOrigin, width / 2f);
                            Tri = new Group(beam, color, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    else
                    {
                        if(truss.width<=0.005f)
                        {
                            // This Line overload takes the two positions, not the node objects,
                            // and draws in the truss's own colour.
                            Tri = new Line(truss.TrussID, truss.BeginNode.PosOrigin, truss.EndNode.PosOrigin, truss.TrussColor, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Volume beam = GetBeam(truss.TrussID, truss.BeginNode.PosOrigin, truss.EndNode.PosOrigin,truss. width);
                            Tri = new Group(beam, truss.TrussColor, true, ElementType.TRUSS_ELEMENTS) ;
                        }
                    }
                    // Same count guard as for beams; when it fails the truss keeps its previous
                    // entity.
                    if (currentControl.entities.Count >= BeamList.Count + TrussList.Count + CellList.Count + Shelllist.Count)
                    {
                        Tri.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                        currentControl.entities[truss.TrussInEntitiesID] = Tri;
                    }
                }
            }
            catch (Exception ex)
            {
                // The caught message is shown under the 3D display caption and the method returns
                // without rethrowing.
                MessageBox.Show(ex.Message, "3D显示模块");
            }

        }
        /// <summary>
        /// 设置3D显示梁单元宽度的方法
        /// </summary>
        /// <param name="currentControl">当前操作的控件</param>
        /// <param name="width">梁单元的等宽</param>
        public void SetBeamWidth_Displace(OpenGLControlProfessional currentControl,float width,bool IsshowOrinial)
        {
            // Compared with SetBeamWidth, this builds geometry from node Pos instead of PosOrigin
            // and colours each volume with its begin node's NodeColor. It also replaces entities
            // with no count guard, so a slot index past the end throws and is reported by the
            // catch below.
            try
            {
                _IsshowOrigianl = IsshowOrinial;
                EqualWidth = width;
                Entity Tri;
                foreach (int i in BeamList.Keys)
                {
                    Beam beam = new Beam();
                    BeamList.TryGetValue(i, out beam);
                    // The zero-length test still compares PosOrigin, even though the shape below
                    // is built from Pos.
                    if (beam.BeginNode.PosOrigin == beam.EndNode.PosOrigin)
                    {
                        MessageBox.Show(beam.BeamID.ToString() + "号梁单元定义有误：起点与终点相同！", "结果查询模块");
                        return;
                    }
                    if (IsshowOrinial == false)
                    {
                        // Below the 0.005 threshold the element is a node-to-node line with no
                        // colour argument.
                        if (width <= 0.005f)////如果单元宽度为0，那么直接显示点连线显示
                        {
                            Tri = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            // The equal-width beam is built with GetBeam at the full width, not
                            // GetBeamcell, so no separate section sizes are used.
                            Volume BeamResult = GetBeam(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos, width);
                            // The whole volume takes the single colour of the begin node; the end
                            // node's colour is not used.
                            Tri = new Group(BeamResult, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                    }
                    else
                    {
                        if (beam.W <= 0.005f || beam.Wb <= 0.005f || beam.Height <= 0.005f)
                        {
                            Tri = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            // The original-section volume uses the beam's own six section values,
                            // laid out from Pos.
                            Geometry.Volume BeamResult = GetBeamcell(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos,
                                beam.Y, beam.X, beam.Xb, beam.W,
                                beam.Wb, beam.Height);
                            Tri = new Group(BeamResult, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }

                    }
                    // The replacement is unconditional here, so the control must already hold an
                    // entity at every BeamInEntitiesID.
                    Tri.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                    currentControl.entities[beam.BeamInEntitiesID] = Tri;

                }
                foreach (int i in TrussList.Keys)
                {
                    Truss truss = new Truss();
                    TrussList.TryGetValue(i, out truss);
                    if (truss.BeginNode.PosOrigin == truss.EndNode.PosOrigin)
                    {
                        MessageBox.Show(truss.TrussID.ToString() + "号杆单元定义有误：起点与终点相同！", "结果查询模块");
                        return;
                    }
                    if (IsshowOrinial == false)
                    {
                        if (width <= 0.005f)////如果单元宽度为0，那么直接显示点连线显示
                        {
                            // Truss lines here use the overload without a colour.
                            Tri = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            // Trusses are also built at the full width here, not width / 2 as in
                            // SetBeamWidth.
                            Volume TrussResult = GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, width);
                            Tri = new Group(TrussResult, truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    else
                    { 
                        if (truss.width <= 0.005f)////如果单元宽度为0，那么直接显示点连线显示
                        {
                            Tri = new Line(truss.TrussID, truss.BeginNode, truss.EndNode, true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Volume TrussResult = GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, truss.width);
                            Tri = new Group(TrussResult, truss.BeginNode.NodeColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    // Same unconditional slot swap as for beams, keeping the old EntityID.
                    Tri.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                    currentControl.entities[truss.TrussInEntitiesID] = Tri;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "结果查询模块");
            }

        }

        /// <summary>
        /// 设置3D显示梁单元宽度的方法
        /// </summary>
        /// <param name="currentControl">当前操作的控件</param>
        /// <param name="width">梁单元的等宽</param>
        public void SetBeamWidth_Stress(OpenGLControlProfessional currentControl,float width,bool IsshowOrinial)
        {
            // Beams are handled exactly as in SetBeamWidth_Displace. Trusses differ: they take
            // TrussColor instead of the begin node's colour and use the Line overload with two
            // boolean flags.
            try
            {
                _IsshowOrigianl = IsshowOrinial;
                EqualWidth = width;
                Entity Tri;
                foreach (int i in BeamList.Keys)
                {
                    Beam beam = new Beam();
                    BeamList.TryGetValue(i, out beam);
                    if (beam.BeginNode.PosOrigin == beam.EndNode.PosOrigin)
                    {
                        MessageBox.Show(beam.BeamID.ToString() + "号梁单元定义有误：起点与终点相同！", "结果查询模块");
                        return;
                    }
                    if (IsshowOrinial == false)
                    {
                        if (width <= 0.005f)////如果单元宽度为0，那么直接显示点连线显示
                        {
                            Tri = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            // Equal-width beams again use GetBeam at the full width and the begin
                            // node's colour.
                            Geometry.Volume BeamResult = GetBeam(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos, width);
                            Tri = new Group(BeamResult, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                    }
                    else
                    {
                        // Any section size at or under 0.005 turns the beam into a plain line, as
                        // in the other setters.
                        if (beam.W <= 0.005f || beam.Wb <= 0.005f || beam.Height <= 0.005f)
                        {
                            Tri = new Line(beam.BeamID, beam.BeginNode, beam.EndNode, beam.ReferNode, true, ElementType.BEAM_ELEMENTS);
                        }
                        else
                        {
                            Geometry.Volume BeamResult = GetBeamcell(beam.BeamID, beam.BeginNode.Pos, beam.EndNode.Pos,
                                beam.Y, beam.X, beam.Xb, beam.W,
                                beam.Wb, beam.Height);
                            Tri = new Group(BeamResult, beam.BeginNode.NodeColor, true, ElementType.BEAM_ELEMENTS);
                        }
                    }
                    // There is no count guard; an index past the end throws and is caught below.
                    Tri.EntityID = currentControl.entities[beam.BeamInEntitiesID].EntityID;
                    currentControl.entities[beam.BeamInEntitiesID] = Tri;
                }
                foreach (int i in TrussList.Keys)
                {
                    Truss truss = new Truss();
                    TrussList.TryGetValue(i, out truss);
                    if (truss.BeginNode.PosOrigin == truss.EndNode.PosOrigin)
                    {
                        MessageBox.Show(truss.TrussID.ToString() + "号杆单元定义有误：起点与终点相同！", "结果查询模块");
                        return;
                    }
                    if (IsshowOrinial == false)
                    {
                        if (width <= 0.005f)////如果单元宽度为0，那么直接显示点连线显示
                        {
                            // Both truss line branches pass TrussColor and the flags true, true.
                            // This is unlike the Displace variant, which passes neither.
                            Tri = new Line(truss.TrussID, truss.BeginNode, truss.EndNode,truss.TrussColor ,true,true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            Volume beam = GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, width);
                            Tri = new Group(beam, truss.TrussColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    else
                    {
                        if (truss.width <= 0.005f)////如果单元宽度为0，那么直接显示点连线显示
                        {
                            Tri = new Line(truss.TrussID, truss.BeginNode, truss.EndNode,truss.TrussColor, true,true, ElementType.TRUSS_ELEMENTS);
                        }
                        else
                        {
                            // In original-section mode the truss width comes from truss.width, at
                            // full size.
                            Volume beam = GetBeam(truss.TrussID, truss.BeginNode.Pos, truss.EndNode.Pos, truss.width);
                            Tri = new Group(beam, truss.TrussColor, true, ElementType.TRUSS_ELEMENTS);
                        }
                    }
                    // The old EntityID is carried over before the slot is overwritten.
                    Tri.EntityID = currentControl.entities[truss.TrussInEntitiesID].EntityID;
                    currentControl.entities[truss.TrussInEntitiesID] = Tri;
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "结果查询模块");
            }
        }


        #endregion

        #region 结果查询
        /// <summary>
        /// 输入一个基础点，输出该点的某一方向上的应力值
        /// </summary>
        /// <param name="step">激活子空间的编号</param>
        /// <param name="vc1">应力方向向量</param>
        /// <param name="basicPt">基础点</param>
        /// <param name="Result">结果值</param>
        ///   <param name="sType">结果类型：0-Disp，1-stress</param>
        public bool SectionGetPoint(int step, Vector vc1, Geometry.Point3D basicPt,int sType, ref double Result)
        {
            // The plane through basicPt with normal vc1 is cut against the first solid cell that
            // holds the point. The cut polygon becomes triangles, or a segment for two points.
            // Result is then filled from beams, then from cells, so cell results overwrite beam
            // results when both exist.
            try
            {
                bool isSucess = false;
                bool isTrangle = false;
                // Result starts at zero because the displacement branch adds node projections onto
                // it.
                Result = 0d;
                // This holds every node tied at the minimum distance from basicPt. The
                // displacement average below divides by its count, so an empty list ends the query
                // here.
                List<Node> NodeInResultSection = GetSectionPointResult(basicPt, ref isSucess);
                if (!isSucess)
                {
                    MessageBox.Show("未找到离测点最近的节点！", "结果查询模块");
                    return false;
                }
                List<TriangularFace> nodeSetting = new List<TriangularFace>();
                StressVector ptAimStress = new StressVector();
                // The cutting plane passes through the query point and is normal to the query
                // direction.
                Geometry.Face pPointFace = new Face(basicPt,vc1);/////平面相交时可用到
                // Cells are visited in key order. The first one that holds the point and is cut by
                // the plane ends the loop; a cell that holds the point but is not cut lets the
                // scan go on.
                foreach (int i in CellList.Keys)
                {
                    Cell _aimCell = new Cell();
                    CellList.TryGetValue(i, out _aimCell);
                    List<Node> nodes = new List<Node>();
                    if (_aimCell.IsincludePt(basicPt))
                    {
                        if (_aimCell.PlaneinsertofCell(pPointFace, out nodes))/////判断该面是否与aimcell相交的节点
                        {
                            // With two cut points the stress is interpolated along the segment.
                            // fac0 is the fraction of the way from nodes[0], so it weights
                            // nodes[1]. For a point a quarter of the way along, fac0 = 0.25 and
                            // fac1 = 0.75, and nodes[0] gets 0.75.
                            if (nodes.Count == 2)
                            {
                                float fac0, fac1;
                                TrangleNodeFactor(nodes[0].PosOrigin, nodes[1].PosOrigin, basicPt, out fac0, out fac1);
                                if(_Isaddzz)
                                {
                                    ptAimStress = fac1*nodes[0].Stresses[step] + fac0*nodes[1].Stresses[step];
                                }
                                else
                                {
                                    ptAimStress = fac1 * nodes[0].FStresses[step] + fac0 * nodes[1].FStresses[step];
                                }
                                isTrangle = true;
                            }
                            // This is a separate if, not else-if, so a two-point cut also runs the
                            // polygon chain, which matches no count and adds nothing.
                            if (nodes.Count == 3)
                            {
                                TriangularFace trangleface1 = new TriangularFace(nodes, Color.Red);
                                nodeSetting.Add(trangleface1);
                                isTrangle = true;
                            }
                            else if (nodes.Count == 4)
                            {
                                // A four-point cut is split along the diagonal nodes[0]–nodes[2]
                                // into two triangles.
                                TriangularFace trangleface1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Yellow);
                                nodeSetting.Add(trangleface1);
                                TriangularFace trangleface2 = new TriangularFace(nodes[2], nodes[3], nodes[0], Color.Yellow);
                                nodeSetting.Add(trangleface2);
                                isTrangle = true;
                            }

                            else if (nodes.Count == 5)
                            {
                                // A five-point cut is fanned from nodes[0] into triangles (0,1,2),
                                // (0,2,3) and (0,3,4).
                                TriangularFace trangleface1 = new TriangularFace(nodes[0], nodes[1],nodes[2], Color.Red);
                                nodeSetting.Add(trangleface1);
                                TriangularFace trangleface2 = new TriangularFace(nodes[0], nodes[2], nodes[3],Color.Red);
                                nodeSetting.Add(trangleface2);
                                TriangularFace trangleface3 = new TriangularFace(nodes[0], nodes[3], nodes[4], Color.Red);
                                nodeSetting.Add(trangleface3);
                                isTrangle = true;
                            }

                            else if (nodes.Count == 6)
                            {
                                // A six-point cut becomes four triangles: (0,1,2), (2,3,4),
                                // (0,4,5) and (2,5,0).
                                TriangularFace trangleface1 = new TriangularFace(nodes[0], nodes[1], nodes[2], Color.Red);
                                nodeSetting.Add(trangleface1);
                                TriangularFace trangleface2 = new TriangularFace(nodes[2], nodes[3], nodes[4],Color.Red);
                                nodeSetting.Add(trangleface2);
                                TriangularFace trangleface3 = new TriangularFace(nodes[0], nodes[4], nodes[5], Color.Red);
                                nodeSetting.Add(trangleface3);
                                TriangularFace trangleface4 = new TriangularFace(nodes[2], nodes[5], nodes[0], Color.Red);
                                nodeSetting.Add(trangleface4);
                                isTrangle = true;
                            }
                            // Only the first cut cell is used, even if the point lies on a face
                            // shared by several cells.
                            break;
                        }
                    }
                }
                // If no cell both held the point and was cut, the method returns false without a
                // message.
                if (!isTrangle)
                {
                    return false;
                }
                // vc1 is normalized here, so lengthSquared should be 1. The zero check catches a direction
                // vector of zero length.
                vc1.Normalize();
                double lengthSquared = Vector.Dot(vc1, vc1);
                if (lengthSquared == 0)
                {
                    return false;
                }
                // The best-triangle search starts at 10, so a triangle whose Ptprecision is 10 or
                // more is never chosen. In that case ptAimStress keeps the two-point value or a
                // fresh StressVector.
                float mindis = 10f;
                if (BeamList.Count != 0)
                {
                    // Any beam in the model makes the beam path run first. If it fails, the whole
                    // query fails, even when cells could answer.
                    if (!GetAimBeamResult(step, vc1, basicPt,sType, ref Result))
                    {
                        MessageBox.Show("梁单元测点应力和位移提取失败！", "结果查询模块");
                        return false;
                    }
                }
                if (CellList.Count != 0)
                {
                    // The triangle with the smallest Ptprecision to basicPt is chosen, and only
                    // stress queries recompute the stress from it.
                    for (int i = 0; i < nodeSetting.Count; i++)
                    {
                        float distance = nodeSetting[i].Ptprecision(basicPt);
                        if (mindis > distance)
                        {
                            mindis = distance;
                            if (sType == 1)
                            {
                                ptAimStress = GetptStressVector(nodeSetting[i], basicPt, step);
                                // A null from GetptStressVector means the step has no stress on
                                // the triangle's first node, so the query fails.
                                if (ptAimStress == null)
                                {
                                    return false;
                                }
                            }
                        }
                    }
                    StressIntegral sgmnIntegral = new StressIntegral();
                    if (sType == 1)
                    {
                        // The interpolated stress vector is reduced along the unit direction vc1
                        // by StressIntegral.Sgmn.
                        Result = sgmnIntegral.Sgmn(ptAimStress, vc1);
                    }
                    else
                    {
                        // For displacement, each nearest node's displacement is projected onto
                        // vc1, and the sum is divided by the node count after the loop. Two tied
                        // nodes with projections 2 and 4 give (2 + 4) / 2 = 3. Dividing by
                        // lengthSquared changes nothing here because vc1 is unit length.
                        foreach (Node node in NodeInResultSection)
                        {
                            if (_Isaddzz)
                            {
                                Result = Result + (node.Dises[step].x * vc1.x / lengthSquared + node.Dises[step].y * vc1.y / lengthSquared + node.Dises[step].z * vc1.z / lengthSquared);
                            }
                            else
                            {
                                Result = Result + (node.FDises[step].x * vc1.x / lengthSquared + node.FDises[step].y * vc1.y / lengthSquared + node.FDises[step].z * vc1.z / lengthSquared);
                            }
                        }
                        Result = Result / NodeInResultSection.Count;
                    }
                }
                // isSucess was already checked, so this branch always returns true once the method
                // gets here.
                if (isSucess)
                {
                    return true;
                }
                else
                {
                    MessageBox.Show("测点应力计算失败，请检查！", "结果查询模块");
                    return false;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "结果查询模块");
                return false;
            }
        }
        /// <summary>
        /// fac0 is the fraction along Pt0→Pt1 at which Ptx projects: a·cos(angle)/c, with the angle
        /// in radians as Math.Cos expects. For Pt0 (0,0,0), Pt1 (4,0,0) and Ptx (1,1,0): a = √2,
        /// the angle is 45°, the projection is 1, so fac0 = 0.25 and fac1 = 0.75. A point on Pt0
        /// gives fac0 = 0 and a point on Pt1 gives fac0 = 1. The method always returns true.
        /// </summary>
        private bool TrangleNodeFactor(Geometry.Point3D Pt0,Geometry.Point3D Pt1,Geometry.Point3D Ptx,out float fac0,out float fac1)
        {
            float c = Geometry.Point3D.Distance(Pt0,Pt1);
            float a=  Geometry.Point3D.Distance(Pt0, Ptx);
            float b = Geometry.Point3D.Distance(Pt1, Ptx);
            float angle1, angle2;
            if (a == 0)
            {
                fac0 = 0.0f;
                fac1 = 1.0f;
                return true;
            }
            if (b == 0)
            {
                fac0 = 1.0f;
                fac1 = 0.0f;
                return true;
            }
            Geometry.Vector cVector = new Geometry.Vector(Pt0, Pt1);
            Geometry.Vector aVector = new Geometry.Vector(Pt0, Ptx);
            Geometry.Vector bVector = new Geometry.Vector(Pt1, Ptx);
            angle1=Geometry.Vector.AngleOfTwoVectors(cVector, aVector);
            angle2 = Geometry.Vector.AngleOfTwoVectors(cVector, bVector);
            fac0=Convert.ToSingle(Math.Cos(angle1)*a/c);
            fac1 = (1.0f - fac0);
            return true;
        }
        /// <summary>
        /// 如果是梁单元，那么进入此函数来计算某计算点杆件的杆力和位移，如果纲梁单元有偏心量，则以有偏心量的线为参考线来计算，
        /// 所有的梁单元都在xOy平面内
        /// </summary>
        /// <param name="step">结果子空间</param>
        /// <param name="vc1">计算的方向</param>
        /// <param name="basicPt">基础点</param>
        /// <param name="Result">结果</param>
        /// <param name="sType">计算的内容：0-Disp，1-stress</param>
        /// <returns></returns>
        private bool GetAimBeamResult(int step, Geometry.Vector vc1, Geometry.Point3D basicPt,int sType, ref double Result)
        {
            // The beam nearest basicPt supplies either a stress or a displacement along vc1.
            // Stress comes from the end node's forces and the section properties; displacement
            // comes from the nearest nodes, which need not belong to that beam.
            try
            {
                double fxj, mxxj, mzxj, lxx, lzz;
                Beam beam = new Beam();
                bool isNearBeam = false;
                // This normalizes the caller's vector in place, so vc1 already has unit length
                // when control returns to SectionGetPoint.
                vc1.Normalize();
                double lengthSquared = Vector.Dot(vc1, vc1);
                if (lengthSquared == 0)
                {
                    return false;
                }
                if (GetAimBeam(basicPt, ref beam))
                {
                    if (sType == 1)
                    {
                                isNearBeam = true;
                                float BeamWidth = (beam.W + beam.Wb) / 2.0f;
                                Geometry.Point3D CenterPt = new Geometry.Point3D();
                                // Lever arms are measured from the midpoint of the undeformed beam
                                // axis.
                                CenterPt = Geometry.Point3D.CenterPt(beam.BeginNode.PosOrigin, beam.EndNode.PosOrigin);
                                if(_Isaddzz)
                                {
                                    // Only the end node's forces at this step are used. T_Force is
                                    // the axial force, and R_Moment and S_Moment are the two
                                    // bending moments.
                                    fxj = beam.EndNode.Forces[step].T_Force;
                                    mxxj = beam.EndNode.Forces[step].R_Moment;
                                    mzxj = beam.EndNode.Forces[step].S_Moment;
                                }
                                else
                                {
                                    fxj = beam.EndNode.FForces[step].T_Force;
                                    mxxj = beam.EndNode.FForces[step].R_Moment;
                                    mzxj = beam.EndNode.FForces[step].S_Moment;
                                }

                                double Ix = beam.R_INERTIA;
                                double Iy = beam.T_INERTIA;
                                double A = beam.S;
                                // lxx is the distance from basicPt to the line through the
                                // midpoint along x, and lzz is the distance to the line along y.
                                // Both are unsigned, so the bending terms never change sign with
                                // the side of the axis.
                                lxx = PointLineDisp(basicPt, CenterPt, new Vector(1.0f, 0.0f, 0.0f));
                                lzz = PointLineDisp(basicPt, CenterPt, new Vector(0.0f, 1.0f, 0.0f));
                                // Stress = N/A + Mx·lzz/Ix + Mz·lxx/Iy. For example, N = 100, A =
                                // 0.5, Mx = 10, lzz = 0.2, Ix = 0.01 and no Mz give 200 + 200 =
                                // 400.
                                Result = (fxj / A + mxxj * lzz / Ix + mzxj * lxx / Iy);
                    }
                    if (sType == 0)
                    {
                        isNearBeam = true;
                        bool issucess = false;
                        List<Node> NodeInResultSection = GetSectionPointResult(basicPt, ref issucess);
                        if (!issucess)
                        {
                            MessageBox.Show("未找到离测点最近的节点", "结果查询模块");
                            return false;
                        }
                        foreach (Node node in NodeInResultSection)
                        {
                            if(_Isaddzz)
                            {
                                // Each pass adds one node's projection to Result and divides the
                                // running total by the node count. With a single nearest node of
                                // projection 3, Result is 3.
                                Result =
                                (Result + (node.Dises[step].x * vc1.x / lengthSquared + node.Dises[step].y * vc1.y / lengthSquared + node.Dises[step].z * vc1.z / lengthSquared)) /
                                (NodeInResultSection.Count);
                            }
                            else
                            {
                                Result =
                                (Result + (node.FDises[step].x * vc1.x / lengthSquared + node.FDises[step].y * vc1.y / lengthSquared + node.FDises[step].z * vc1.z / lengthSquared)) /
                                  (NodeInResultSection.Count);
                            }
                        }
                    }
                }
                // The method reports success whenever no exception occurs, even if GetAimBeam
                // found no beam and Result was left unchanged.
                isNearBeam = true;
                return isNearBeam;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "结果查询模块");
                return false;
            }
        }
        /// <summary>
        /// 找到离基础点最近的梁单元
        /// </summary>
        /// <param name="basicPt">计算的基础点</param>
        /// <param name="_aimbeam">指出的最近的梁单元</param>
        /// <returns></returns>
        private bool GetAimBeam(Geometry.Point3D basicPt, ref Beam _aimbeam)
        {
            // The starting distance of 1e8 means a beam farther than that is never chosen. On ties
            // the first beam in key order wins, because the comparison is strict.
            float mindis = 100000000f;
            bool isnearbeam = false;
            foreach (int i in BeamList.Keys)
            {
                Beam aimbeam = new Beam();
                BeamList.TryGetValue(i, out aimbeam);
                Line _aimline = new Line(aimbeam.BeginNode, aimbeam.EndNode);
                // Distance is measured from the point to the line through the beam's end nodes,
                // using the beam's own distance method.
                float dis = aimbeam.Point3DToLIneDistance(basicPt, _aimline);
                if (mindis > dis)
                {
                    mindis = dis;
                    _aimbeam = aimbeam;
                    isnearbeam = true;
                }
            }
            // An empty BeamList, or beams all beyond the starting distance, shows a message and
            // returns false, leaving _aimbeam unchanged.
            if (!isnearbeam)
            {
                MessageBox.Show("未找到离测点最近的梁单元！", "结果查询模块");
                return false;
            }
            return true;

        }

        /// <summary>
        /// 计算三角形上点的应力
        /// </summary>
        /// <param name="triangularFace">哪个三角形</param>
        /// <param name="basicpt">基础点</param>
        /// <param name="step">子空间编号</param>
        /// <returns></returns>
        public StressVector GetptStressVector(TriangularFace triangularFace, Geometry.Point3D basicpt,int step)
        {
            // Each weight is the point's distance from an edge divided by the opposite vertex's
            // distance from that edge, which gives area-style coordinates. At the centroid each
            // weight is 1/3. Math.Abs drops the sign, so the weights of a point outside the
            // triangle do not sum to one.
            float parameter1 = 0.0f;
            float parameter2 = 0.0f;
            float parameter3 = 0.0f;
            Line line1 = new Line(triangularFace._n2, triangularFace._n3);
            Line line2 = new Line(triangularFace._n3, triangularFace._n1);
            Line line3 = new Line(triangularFace._n1, triangularFace._n2);
            float x1 = PointLineDisp(basicpt, triangularFace._n2.PosOrigin, line1.normal);
            float dis1 = PointLineDisp(triangularFace._n1.PosOrigin, triangularFace._n2.PosOrigin, line1.normal);
            float x2 = PointLineDisp(basicpt, triangularFace._n3.PosOrigin, line2.normal);
            float dis2 = PointLineDisp(triangularFace._n2.PosOrigin, triangularFace._n3.PosOrigin, line2.normal);
            float x3 = PointLineDisp(basicpt, triangularFace._n1.PosOrigin, line3.normal);
            float dis3 = PointLineDisp(triangularFace._n3.PosOrigin, triangularFace._n1.PosOrigin, line3.normal);
            // The distances come from PointLineDisp and are never negative. One zero height gives
            // that vertex weight 0; any other degenerate case puts all weight on _n1.
            if (dis1 > 0 && dis2 > 0 && dis3 > 0)
            {
                parameter1 = Convert.ToSingle(Math.Abs(x1 / dis1));
                parameter2 = Convert.ToSingle(Math.Abs(x2 / dis2));
                parameter3 = Convert.ToSingle(Math.Abs(x3 / dis3));
            }
            else if (dis1 == 0 && dis2 > 0 && dis3 > 0)
            {
                parameter1 = 0.0f;
                parameter2 = Convert.ToSingle(Math.Abs(x2 / dis2));
                parameter3 = Convert.ToSingle(Math.Abs(x3 / dis3));
            }
            else if (dis1 > 0 && dis2 == 0 && dis3 > 0)
            {
                parameter2 = 0.0f;
                parameter1 = Convert.ToSingle(Math.Abs(x1 / dis1));
                parameter3 = Convert.ToSingle(Math.Abs(x3 / dis3));
            }
            else if (dis1 > 0 && dis2 > 0 && dis3 == 0)
            {
                parameter3 = 0.0f;
                parameter1 = Convert.ToSingle(Math.Abs(x1 / dis1));
                parameter2 = Convert.ToSingle(Math.Abs(x2 / dis2));

            }
            else
            {
                parameter1 = 1.0f;
                parameter2 = 0.0f;
                parameter3 = 0.0f;
            }
            StressVector ptAimStress = new StressVector();
            // Only _n1 is checked for the step. A step missing on _n2 or _n3, or missing from the
            // dictionary that _Isaddzz selects, surfaces as a lookup exception below.
            if (!triangularFace._n1.Stresses.ContainsKey(step)&&!triangularFace._n1.FStresses.ContainsKey(step))
            {
                return null;
            }
            if(_Isaddzz)
            {
                ptAimStress = (parameter1 * triangularFace._n1.Stresses[step] + parameter2 * triangularFace._n2.Stresses[step] + parameter3 * triangularFace._n3.Stresses[step]);
            }
            else
            {
                ptAimStress = (parameter1 * triangularFace._n1.FStresses[step] + parameter2 * triangularFace._n2.FStresses[step] + parameter3 * triangularFace._n3.FStresses[step]);
            }
            return ptAimStress;
        }
        /// <summary>
        /// 计算空中某点与某线的距离
        /// </summary>
        /// <param name="pt">空中某点</param>
        /// <param name="Linept">在空间直线上的一个点</param>
        /// <param name="LineVector">描述空间直线的一个向量</param>
        /// <returns></returns>
        public float PointLineDisp(Geometry.Point3D pt, Geometry.Point3D Linept, Geometry.Vector LineVector)
        {
            // Perpendicular distance from pt to the line through Linept with direction LineVector.
            // (d×v)×v points along the perpendicular part of d, and dotting its unit form with d
            // gives that length. For pt (0,3,0) on the x-axis line, d = (0,-3,0), n2 = (0,1,0) and
            // the distance is 3.
            Geometry.Point3D AimPt = pt;
            Geometry.Point3D LinePt = Linept;
            Geometry.Vector lineVector = LineVector;
            Geometry.Vector PtTOLinePtVector = new Geometry.Vector(AimPt, LinePt);
            Geometry.Vector normalVector1 = Geometry.Vector.Cross(PtTOLinePtVector, lineVector);
            Geometry.Vector normalVector2 = Geometry.Vector.Cross(normalVector1, lineVector);
            normalVector2.Normalize();
            float dis = Math.Abs(Geometry.Vector.Dot(normalVector2, PtTOLinePtVector));
            return dis;
        }
        /// <summary>
        /// 计算空中两点的距离
        /// </summary>
        /// <param name="pt1">点1</param>
        /// <param name="pt2">点2</param>
        /// <returns></returns>
        public float PointToPointDisp(Point3D pt1, Point3D pt2)
        {
            // Plain Euclidean distance; for example (3,4,0) and the origin give 5.
            float disX = pt1.x - pt2.x;
            float disY = pt1.y - pt2.y;
            float disZ = pt1.z - pt2.z;
            float dis = Convert.ToSingle(Math.Sqrt(disX * disX + disY * disY + disZ * disZ));
            return dis;
        }
        /// <summary>
        /// 找到离基础点最近的体单元
        /// </summary>
        /// <param name="basicPt">计算的基础点</param>
        /// <returns></returns>
        private Cell GetCellInPt(Geometry.Point3D basicPt, ref bool isSucess)
        {
            // Cells are read by keys 1 to Count, so this relies on CellList keys running
            // contiguously from 1. The cell whose centre is nearest wins, and cells at or beyond
            // 1e6 are never chosen.
            Cell _aimCell = new Cell();
            float mindis = 1000000f;
            isSucess = false;
            for (int i = 0; i < CellList.Count; i++)
            {
                Cell cell = new Cell();
                CellList.TryGetValue(i + 1, out cell);
                float dis = cell.PtAndCenterPtDis(basicPt);
                if (mindis > dis)
                {
                    mindis = dis;
                    _aimCell = cell;
                    isSucess = true;
                }
            }
            return _aimCell;
        }
        /// <summary>
        /// 找到离基础点最近的节点
        /// </summary>
        /// <param name="basicPt">计算基础点</param>
        /// <returns></returns>
        private float GetMinDis(Geometry.Point3D basicPt)
        {
            // Nodes are read by keys 1 to Count, so NodeList keys must run contiguously from 1. An
            // empty list returns the 1e6 starting value.
            float mindis = 1000000f;
            for (int i = 0; i < NodeList.Count; i++)
            {
                Node node = new Node();
                NodeList.TryGetValue(i + 1, out node);
                float dis = Geometry.Point3D.Distance(basicPt, node.PosOrigin);
                if (dis < mindis)
                {
                    mindis = dis;
                }
            }
            return mindis;
        }
        /// <summary>
        /// 离测点最近的节点结果
        /// </summary>
        /// <param name="basicPt">计算的基础点</param>
        /// <returns></returns>
        private List<Node> GetSectionPointResult(Geometry.Point3D basicPt, ref bool isSucess)
        {
            // Every node whose distance equals the minimum is collected. Exact float equality
            // works because the distance is recomputed with the same call and the same inputs that
            // GetMinDis used.
            float mindis = GetMinDis(basicPt);
            List<Node> _resultNodes = new List<Node>();
            isSucess = false;
            for (int i = 0; i < NodeList.Count; i++)
            {
                Node node = new Node();
                NodeList.TryGetValue(i + 1, out node);
                float dis = Geometry.Point3D.Distance(basicPt, node.PosOrigin);
                if (mindis == dis)
                {
                    _resultNodes.Add(node);
                    isSucess = true;
                }
            }
            return _resultNodes;
        }
        /// <summary>
        /// 只适合平面问题-输入面外法向和开口的方向，可以求得该截面的结果
        /// </summary>
        /// <param name="vcN">面对法线</param>
        /// <param name="vcX">截面开口方向</param>
        /// <param name="basicPt">截面处基础点</param>
        /// <param name="step">截面处激活子空间</param>
        /// <param name="N">截面处轴力</param>
        /// <param name="Qx">截面处Qx,规定此方向永远垂直于轴力方向</param>
        /// <param name="Qy">截面处Qy,规定此方向永远垂直于轴力方向</param>
        /// <param name="Mx">截面处Mx</param>
        /// <param name="My">截面处My</param>
        /// <param name="M0">截面处M0</param>
        /// <returns></returns>
        public bool SectionIntegral(int kN, Geometry.Vector vcN, Geometry.Vector vcX, Geometry.Point3D basicPt, double Width, double Height, int step, ref double N, ref double Qx, ref double Qy, ref double Mx, ref double My, ref double M0)
        {
            try
            {
                // GetInforce replaces the empty array with six values. Height is passed before
                // Width, and the final false is forwarded unchanged.
                double[] SigmaValue = new double[0] { };
                if (!GetInforce(kN, basicPt, vcX, vcN, Height, Width, out SigmaValue, step, false))
                {
                    return false;
                }
                // The order of the array slots is N, Qy, Mx, Qx, My, M0, so Qx and Mx are swapped
                // relative to the outputs they fill.
                N = SigmaValue[0];
                Qy = SigmaValue[1];
                Qx = SigmaValue[3];
                Mx = SigmaValue[2];
                My = SigmaValue[4];
                M0 = SigmaValue[5];
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "结果查询模块");
                return false;
            }

        }

        /// <summary>
        /// 获得被截平面平面细分模型后的所有体单元
        /// </summary>
        /// <param name="kN">被截面编号</param>
        /// <param name="aimFace">被截面</param>
        public void GetsubdivisionCells(int kN, Rectangular aimFace)
        {
            // Results are cached per kN. A later call with the same kN returns at once, even if
            // aimFace is different.
            if (SubdivisionCells.ContainsKey(kN)) return;
            Dictionary<int, Cell> subCells = new Dictionary<int, Cell>();
            if (CellList.Count != 0)
            {
                foreach (int i in CellList.Keys)
                {
                    Cell aimCell = new Cell();
                    CellList.TryGetValue(i, out aimCell);
                    // Only cells that the rectangle cuts are kept, under their original CellList
                    // keys.
                    if (aimCell.IsCellIntersectofRecPlane(aimFace))
                    {
                        subCells.Add(i, aimCell);
                    }
                }
            }
            // An empty model still stores an empty dictionary for kN, so the next call for that kN
            // also returns immediately.
            SubdivisionCells.Add(kN, subCells);
        }
        #endregion
    }
}
