/*
 * Base type for a bridge span's centre line. It stores span, sag, length, a part count, a start
 * point, and a polyline kept as parallel point and edge lists. Subclasses override GetEdgeList,
 * GetYPos and GetNewInstance, whose base versions return null or 0. The constructors here build
 * the polyline directly from given points or edges. The protected helpers rebuild one list from
 * the other, and EdgeListTranslation emits a moved copy of the polyline.
 */
using System;
using System.Collections.Generic;

namespace Geometry {
					/// <summary>
					/// 桥跨线形的基础类
					/// </summary>
					[System.Serializable]
					public class Curve {
									/// <summary>
									///  线形描述的总长
									/// </summary>
									protected float _length;
									/// <summary>
									/// 桥梁跨径
									/// </summary>
									protected float _span;
									/// <summary>
									/// 桥梁垂度
									/// </summary>
									protected float _height;
									/// <summary>
									/// Used when no part count is given. For values of zero or
									/// less, the DividePart setter substitutes 10 rather than this
									/// default.
									/// </summary>
									protected int _dividePart = 4;
									protected System.Collections.Generic.List<Point3D> _ptlist;
									protected System.Collections.Generic.List<Edge> _edlist;
									protected Point3D _startPoint;
									/// <summary>
									/// 沿Y轴方向的位置
									/// </summary>
									protected float zPos;
									/// <summary>
									/// 后续变形后的位置
									/// </summary>
									protected float yPos;
									#region Accessors
									/// <summary>
									/// 曲线长度
									/// </summary>
									public float Length {
													get {
																	return _length;
													}
													set {
																	_length = value;
													}
									}
									/// <summary>
									/// 线形垂度
									/// </summary>
									public float Height {
													get {
																	return _height;
													}
													set {
																	// A zero sag is replaced by 1. Subclasses that
																	// assign _height directly bypass this, so their
																	// zero-sag straight-line cases still see 0.
																	if (value == 0)
																					_height = 1;
																	else
																					_height = value;
													}
									}
									/// <summary>
									/// 曲线跨径
									/// </summary>
									public float Span {
													get {
																	return _span;
													}
													set {
																	// A span of zero or less becomes 2.
																	if (value <= 0)
																					_span = 2;
																	else
																					_span = value;
													}
									}
									/// <summary>
									/// 节点集
									/// </summary>
									public List<Point3D> PtList {
													get { return _ptlist; }
									}
									/// <summary>
									/// 边集
									/// </summary>
									public List<Edge> EdList {
													get { return _edlist; }
									}
									/// <summary>
									/// 划分数
									/// </summary>
									public int DividePart {
													get { return _dividePart; }
													set {
																	if (value <= 0)
																					_dividePart = 10;
																	else
																					_dividePart = value;
													}
									}
									#endregion
									#region Constructors
									/// <summary>
									/// 构造
									/// </summary>
									/// <param name="pList">电集</param>
									public Curve(List<Point3D> pList) {
													// Edges are made from consecutive pairs of the
													// caller's points before _ptlist is set from
													// Point3D.Copy of the list. n points give n − 1
													// edges and n − 1 parts.
													_dividePart = pList.Count - 1;
													_ptlist = new List<Point3D>();
													_edlist = new List<Edge>();
													for (int i = 0; i < pList.Count - 1; i++) {
																	_edlist.Add(new Edge(pList[ i ], pList[ i + 1 ]));
													}
													_ptlist = Point3D.Copy(pList);
									}
									/// <summary>
									/// 构造
									/// </summary>
									/// <param name="eList">边集</param>
									public Curve(List<Edge> eList) {
													// The part count is the input edge count, even when
													// gap edges are added below.
													_dividePart = eList.Count;
													_ptlist = new List<Point3D>();
													_edlist = new List<Edge>();
													_ptlist.Add(Point3D.Copy(eList[ 0 ].beginPoint));
													for (int i = 0; i < eList.Count - 1; i++) {
																	// Where an edge does not end at the next one's begin
																	// point, both points are kept, so the gap becomes an
																	// edge of its own. Edges A→B and C→D with B ≠ C give
																	// points A, B, C, D and three edges. An empty list
																	// throws at eList[0].
																	if (eList[ i ].endPoint == eList[ i + 1 ].beginPoint)
																					_ptlist.Add(new Point3D(eList[ i ].x2, eList[ i ].y2, eList[ i ].z2));
																	else {
																					_ptlist.Add(new Point3D(eList[ i ].x2, eList[ i ].y2, eList[ i ].z2));
																					_ptlist.Add(new Point3D(eList[ i + 1 ].x1, eList[ i + 1 ].y1, eList[ i + 1 ].z1));
																	}
													}
													_ptlist.Add(Point3D.Copy(eList[ eList.Count - 1 ].endPoint));
													for (int i = 0; i < _ptlist.Count - 1; i++)
																	_edlist.Add(new Edge(_ptlist[ i ], _ptlist[ i + 1 ]));
									}
									/// <summary>
									/// 构造
									/// </summary>
									public Curve() {
													_ptlist = new List<Point3D>();
													_edlist = new List<Edge>();
									}
									#endregion
									#region Methods
									/// <summary>
									/// 根据划分数得到划分边集
									/// </summary>
									/// <param name="dividePart"></param>
									/// <returns></returns>
									public virtual List<Edge> GetEdgeList(int dividePart) {
													return null;
									}
									/// <summary>
									/// 根据得到的划分长度列表得到边集
									/// </summary>
									/// <param name="divideLengths">划分长度列表</param>
									/// <returns></returns>
									public virtual List<Edge> GetEdgeList(List<float> divideLengths) {
													return null;
									}
									/// <summary>
									/// 根据点集得到边集
									/// </summary>
									protected void GetEdlist() {
													// Rebuilds the edges from the current points. n
													// points give n − 1 edges, and zero or one point
													// gives none.
													_edlist.Clear();
													for (int i = 0; i < PtList.Count - 1; i++) {
																	_edlist.Add(new Edge(PtList[ i ], PtList[ i + 1 ]));
													}
									}
									/// <summary>
									/// 根据边集得到点集
									/// </summary>
									protected void GetPtlist() {
													// Takes each edge's begin point plus the last edge's
													// end point, so it expects a connected chain. An
													// empty edge list throws at the final index.
													_ptlist.Clear();
													for (int i = 0; i < EdList.Count; i++)
																	_ptlist.Add(Point3D.Copy(EdList[ i ].beginPoint));
													_ptlist.Add(Point3D.Copy(EdList[ EdList.Count - 1 ].endPoint));
									}
									/// <summary>
									/// 返回某一点上的高程
									/// </summary>
									/// <param name="zPos">桥道线的Z坐标</param>
									/// <returns></returns>
									public virtual float GetYPos(float zPos) {
													return 0.0f;
									}
									#endregion
									#region Non-interface
									/// <summary>
									/// 生成当前桥跨的子形状列表
									/// </summary>
									/// <param name="vector">平移向量</param>
									/// <returns></returns>
									public List<Edge> EdgeListTranslation(Vector vector) {
													// Each point is copied before being handed to
													// Point3D.Move with the vector and its length, so
													// the curve's own points are never the ones passed.
													// The result has one edge fewer than there are
													// points.
													if (_ptlist.Count == 0) throw new System.Exception("未获得点集！");
													List<Point3D> newPtList = new List<Point3D>();
													List<Edge> newEdgeList = new List<Edge>();
													newPtList.Add(Point3D.Move(Point3D.Copy(_ptlist[ 0 ]), vector, vector.Length()));
													for (int j = 1; j < _ptlist.Count; j++) {
																	newPtList.Add(Point3D.Move(Point3D.Copy(_ptlist[ j ]), vector, vector.Length()));
																	newEdgeList.Add(new Edge(newPtList[ j - 1 ], newPtList[ j ]));
													}
													return newEdgeList;
									}

									/// <summary>
									/// 获得一个同类型的新的实例
									/// </summary>
									/// <param name="startPt">新桥跨的起点</param>
									/// <param name="spanLength">新桥跨的长度</param>
									/// <param name="spanHeight">新桥跨的矢高</param>
									/// <param name="dividePart">新桥跨的节点数</param>
									/// <returns></returns>
									public virtual Curve GetNewInstance(Point3D startPt, float spanLength, float spanHeight, int dividePart) {
													// Returns null here. ArcCurve, CatenaryCurve and
													// ParabolaCurve override only the three-argument
													// overload, so on them this one returns null.
													return null;
									}
									public virtual Curve GetNewInstance(Point3D startPt, float spanLength, float spanHeight) {
													return null;
									}
									#endregion
					}				//Curve
}  //Geometry
