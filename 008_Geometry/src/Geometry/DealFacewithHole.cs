/*
 * Splits a face's edges into chains and turns each chain into a face of its own. GetHole works on
 * a copy of the face. GetHoleOfFace repeatedly traces a chain with GetAdjacencyEdge, which removes
 * the edges it follows, and stores each chain as a HoleCell in CellList. Adjust then drops nearly
 * collinear points before each cell becomes a Face in HoleList. Neither list is cleared, so
 * repeated calls on one instance append to earlier results.
 */
using System.Collections.Generic;
using Geometry;

namespace Geometry {
					/// <summary>
					/// 处理有孔的面的几何处理
					/// </summary>
					public class DealFacewithHole : BaseObject {
									private int CellDepth = 0;
									public List<Face> HoleList;
									public List<HoleCell> CellList;

									public DealFacewithHole() {
													HoleList = new List<Face>();
													CellList = new List<HoleCell>();
									}

									public bool GetHole(Face f) {
													Face faceTmp = Face.Copy(f);
													GetHoleOfFace(faceTmp);
													foreach (HoleCell tCell in CellList) {
																	Adjust(tCell.PointList);
																	HoleList.Add(new Face(tCell.PointList));
													}
													// Returns false only when HoleList holds exactly one
													// face, a single loop; several loops, or none, give
													// true.
													if (HoleList.Count == 1) {
																	return false;
													} else
																	return true;
									}

									/// <summary>
									/// 递归调用得到面中包括的所有洞口
									/// </summary>
									/// <param name="faceTmp">面数据</param>
									private void GetHoleOfFace(Face faceTmp) {
													if (faceTmp.EdgeList.Count == 0) { }
													else {
																	Point3D pt1 = faceTmp.EdgeList[ 0 ].beginPoint;
																	// A first point with a NaN coordinate ends the
																	// search and leaves the remaining edges untraced.
																	if (float.IsNaN(pt1.x) || float.IsNaN(pt1.y) || float.IsNaN(pt1.z)) { return; }
																	Point3D start = Point3D.Copy(faceTmp.EdgeList[ 0 ].beginPoint);
																	List<Point3D> cell = new List<Point3D>();
																	// Follows the edges whose begin point matches the
																	// last end point and removes each one. The trace
																	// stops back at its start, or when no remaining
																	// edge starts there.
																	GetAdjacencyEdge(start, ref faceTmp, ref cell);
																	var tmpValue = new HoleCell();
																	tmpValue.PointList = cell;
																	CellList.Add(tmpValue);
																	CellDepth++;

																	// Each level removes at least the first remaining
																	// edge, so the recursion ends once every edge is
																	// consumed.
																	if (faceTmp.EdgeList.Count != 0) {
																					GetHoleOfFace(faceTmp);
																	}
													}
									}
									private void GetAdjacencyEdge(Point3D pt, ref Face faceTmp, ref List<Point3D> ptList) {
													// Back at a point it passed, the walk has closed a loop: at the
													// start the trace ends, elsewhere that loop becomes a cell of its own.
													int k = ptList.FindIndex(p => p == pt);
													if (k == 0) { return; }
													if (k > 0) {
																	// GetRange copies the closed sub-loop into its own
																	// cell before RemoveRange cuts it from the trace.
																	// The trace then carries on from pt.
																	CellList.Add(new HoleCell { PointList = ptList.GetRange(k, ptList.Count - k) });
																	ptList.RemoveRange(k, ptList.Count - k);
													}
													// Takes the first remaining edge that begins at pt,
													// records that begin point and continues from the
													// edge's end. With no such edge, the open trace is
													// left as it is.
													for (int i = 0; i < faceTmp.EdgeList.Count; i++) {
																	if (faceTmp.EdgeList[ i ].beginPoint == pt) {
																					pt = faceTmp.EdgeList[ i ].endPoint;
																					ptList.Add(faceTmp.EdgeList[ i ].beginPoint);
																					faceTmp.EdgeList.Remove(faceTmp.EdgeList[ i ]);
																					GetAdjacencyEdge(pt, ref faceTmp, ref ptList);
																					return;
																	}
													}
									}
									private void Adjust(List<Point3D> lp) {
													// For each point, measures how far the point two
													// places ahead lies from the line through the
													// current and next points.
													for (int i = 0; i < lp.Count; i++) {
																	Point3D p1 = new Point3D(lp[ i ].x, lp[ i ].y, lp[ i ].z);
																	Point3D p2 = new Point3D(lp[ (i + 1) % lp.Count ].x, lp[ (i + 1) % lp.Count ].y, lp[ (i + 1) % lp.Count ].z);
																	Point3D p3 = new Point3D(lp[ (i + 2) % lp.Count ].x, lp[ (i + 2) % lp.Count ].y, lp[ (i + 2) % lp.Count ].z);
																	Vector a1 = new Vector(p1, p2);
																	Vector a2 = new Vector(p1, p3);
																	// |a1 × a2| / |a1| is that distance. Below 0.0001
																	// the middle point is dropped and the check restarts
																	// on the shorter list, so (0,0,0), (1,0,0), (2,0,0),
																	// (2,1,0) loses (1,0,0). A zero-length a1 gives NaN,
																	// which compares false and removes nothing.
																	if (Vector.Cross(a1, a2).Length() / a1.Length() < 0.0001) {
																					lp.Remove(lp[ (i + 1) % lp.Count ]);
																					Adjust(lp);
																	}
													}
									}
					}
}
