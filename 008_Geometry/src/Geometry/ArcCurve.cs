/*
 * Describes a bridge span as a circular arc in the y–z plane, fixed by a start point, a span and a
 * sag. The arc passes through the start, an apex raised by the sag at midspan, and an end one span
 * further along z. Both geometric constructors compute the circle's centre, radius, start and end
 * angles and arc length, and the four-argument one also fills the inherited point and edge lists.
 * GetEdgeList samples the same circle on demand, and GetYPos reads its upper half. A zero sag
 * gives straight lines along z on every path.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Geometry {
					/// <summary>
					/// 弧形曲线方程
					/// </summary>
					[System.Serializable]
					public class ArcCurve : Curve {
									#region Accessors
									/// <summary>
									/// Circle centre. Both geometric constructors set its x to 0,
									/// so interior arc points lie in the plane x = 0 whatever the
									/// start point's x.
									/// </summary>
									private Point3D _centerPt;
									/// <summary>
									/// 圆心半径
									/// </summary>
									private float _radius;
									/// <summary>
									/// 起始角度
									/// </summary>
									private float _startAngle;
									/// <summary>
									/// 结束角度
									/// </summary>
									private float _endAngle;
									public float radius {
													get {
																	return _radius;
													}
													set {
																	// A radius of zero or less is replaced by 1.
																	if (value <= 0)
																					_radius = 1;
																	else
																					_radius = value;
													}
									}
									/// <summary>
									/// 起始角度
									/// </summary>
									public float startAngle {
													get {
																	return _startAngle;
													}
													set {
																	// C# % keeps the sign of the dividend, so a negative
																	// remainder is shifted up by one turn: −90 becomes
																	// 270, and 450 becomes 90.
																	_startAngle = System.Convert.ToSingle(value % 360);
																	if (_startAngle < 0)
																					_startAngle = _startAngle + 360;
													}
									}
									/// <summary>
									/// 终止角度
									/// </summary>
									/// 
									public float endAngle {
													get {
																	return _endAngle;
													}
													set {
																	_endAngle = System.Convert.ToSingle(value % 360);
																	if (_endAngle < 0)
																					_endAngle = _endAngle + 360;
													}
									}
									#endregion
									#region Constructors
									public ArcCurve() {
									}
									/// <summary>
									/// 构造方法
									/// </summary>
									/// <param name="p2">起点</param>
									/// <param name="spanLength">桥梁跨径</param>
									/// <param name="spanHeight">桥梁垂度</param>
									/// <param name="dividePart">划分数</param>
									public ArcCurve(Point3D p2, float spanLength, float spanHeight, int dividePart) {
													// The DividePart setter replaces zero or less with
													// 10.
													DividePart = dividePart;
													_span = spanLength;
													_height = spanHeight;
													if (_height < 0)    //返回的垂度应该为桥台到桥墩的高度，应该为正值
																	_height = -_height;

													// Zero sag: points are spaced evenly along z
													// starting at the origin rather than at p2. The
													// centre is also put at the origin, and the length
													// equals the span.
													if (spanHeight == 0) {
																	_ptlist.Add(new Point3D(0f, 0f, 0f));
																	for (int i = 1; i < _dividePart + 1; i++) {
																					_ptlist.Add(new Point3D(0f, 0f, i * spanLength / _dividePart));
																					_edlist.Add(new Edge(_ptlist[ i - 1 ], _ptlist[ i ]));
																	}
																	_centerPt = new Point3D(0.0f, 0.0f, 0.0f);
																	_length = spanLength;
													} else {
																	// p1 is the apex at midspan and p3 the far end. With
																	// p2 at the origin, span 10 and sag 5, they are
																	// (0,5,5) and (0,0,10).
																	Point3D p1 = new Point3D(p2.x, _height + p2.y, spanLength / 2 + p2.z);
																	Point3D p3 = new Point3D(p2.x, p2.y, spanLength + p2.z);
																	// a, b and c are the triangle's side lengths. The
																	// circumradius a·b·c / (4·area) in that example is
																	// 7.07·7.07·10 / 100 = 5, the circle through the
																	// three points with centre at y 0, z 5.
																	float a = Point3D.Distance(p3, p1);
																	float b = Point3D.Distance(p1, p2);
																	float c = Point3D.Distance(p3, p2);
																	Vector v1 = new Vector(p3, p1);
																	Vector v2 = new Vector(p3, p2);
																	float area = Vector.Cross(v1, v2).Length() / 2;
																	// Circumcentre in (z, y), written as an offset from
																	// p3 using the two edge vectors leaving p3 and the
																	// squared lengths a² and c².
																	float centerZ = p3.z + (v2.y * a * a - v1.y * c * c) / (4 * area);
																	float centerY = p3.y + (v1.z * c * c - v2.z * a * a) / (4 * area);
																	this.radius = a * c * b / 4 / area;
																	_centerPt = new Point3D(0.0f, centerY, centerZ);
																	Vector sVector = new Vector(_centerPt, p3);
																	Vector eVector = new Vector(_centerPt, p2);
																	// GetAngel's result is treated as radians and
																	// converted to degrees. The setters then fold it
																	// into one turn.
																	this.startAngle = sVector.GetAngel() * 180 / System.Convert.ToSingle(Math.PI);
																	this.endAngle = eVector.GetAngel() * 180 / System.Convert.ToSingle(Math.PI);

																	// Keeps the sweep from start to end positive by
																	// moving the start down a full turn. For example,
																	// start 350 and end 10 become −10 and 10, a
																	// 20-degree sweep.
																	if (_startAngle > _endAngle) {
																					_startAngle = _startAngle - 360;
																	}
																	// Points run from p3 through dividePart − 1 interior
																	// angles to p2 and are then reversed. The stored
																	// list and its edges therefore go from p2 to the far
																	// end: 4 parts give 5 points and 4 edges.
																	_ptlist.Add(Point3D.Copy(p3));
																	for (int i = 1; i < _dividePart; i++) {
																					double angle = _startAngle + (_endAngle - _startAngle) * i / _dividePart;
																					angle = angle * Math.PI / 180;
																					// Cosine feeds z and sine feeds y, so angle 0 points
																					// along +z from the centre and 90 points straight
																					// up.
																					float _z = System.Convert.ToSingle(_centerPt.z + _radius * Math.Cos(angle));
																					float _y = System.Convert.ToSingle(_centerPt.y + _radius * Math.Sin(angle));
																					float _x = _centerPt.x;
																					_ptlist.Add(new Point3D(_x, _y, _z));
																	}
																	_ptlist.Add(Point3D.Copy(p2));
																	_ptlist.Reverse();
																	for (int i = 0; i < _ptlist.Count - 1; i++) {
																					_edlist.Add(new Edge(_ptlist[ i ], _ptlist[ i + 1 ]));
																	}
																	// Arc length is radius times sweep in radians. A
																	// 180-degree sweep of radius 5 gives 5π ≈ 15.71.
																	_length = (float)(radius * (_endAngle - _startAngle) * Math.PI / 180);//圆弧的长度
													}
									}
									/// <summary>
									/// 构造方法
									/// </summary>
									/// <param name="p2">起始点</param>
									/// <param name="spanLength">跨径</param>
									/// <param name="spanHeight">垂度</param>
									public ArcCurve(Point3D p2, float spanLength, float spanHeight) {
													_span = spanLength;
													_height = spanHeight;
													// In this class, only this constructor sets
													// _startPoint, which GetEdgeList(int) needs. The
													// point and edge lists stay empty.
													_startPoint = p2;
													if (_height < 0)
																	_height = -_height;
													// Zero sag leaves _height at 0, which GetYPos and
													// GetEdgeList(int) check for to produce a straight
													// line.
													if (spanHeight == 0) {
																	_centerPt = new Point3D(0.0f, 0.0f, 0.0f);
																	_length = spanLength;
													} else {
																	Point3D p1 = new Point3D(p2.x, _height + p2.y, spanLength / 2 + p2.z);
																	Point3D p3 = new Point3D(p2.x, p2.y, spanLength + p2.z);
																	float a = Point3D.Distance(p3, p1);
																	float b = Point3D.Distance(p1, p2);
																	float c = Point3D.Distance(p3, p2);
																	Vector v1 = new Vector(p3, p1);
																	Vector v2 = new Vector(p3, p2);
																	float area = Vector.Cross(v1, v2).Length() / 2;
																	float centerZ = p3.z + (v2.y * a * a - v1.y * c * c) / (4 * area);
																	float centerY = p3.y + (v1.z * c * c - v2.z * a * a) / (4 * area);
																	this.radius = a * c * b / 4 / area;
																	_centerPt = new Point3D(0.0f, centerY, centerZ);
																	Vector sVector = new Vector(_centerPt, p3);
																	Vector eVector = new Vector(_centerPt, p2);
																	this.startAngle = sVector.GetAngel() * 180 / System.Convert.ToSingle(Math.PI);
																	this.endAngle = eVector.GetAngel() * 180 / System.Convert.ToSingle(Math.PI);
																	if (_startAngle > _endAngle) {
																					_startAngle = _startAngle - 360;
																	}
																	_length = (float)(radius * (_endAngle - _startAngle) * Math.PI / 180);//圆穴的长度
													}
									}
									#endregion
									#region Methods
									/// <summary>
									/// 获得划分节点列表
									/// </summary>
									/// <param name="divideLengths">划分长度列表</param>
									/// <returns></returns>
									public override List<Edge> GetEdgeList(List<float> divideLengths) {
													List<Edge> elist = new List<Edge>();
													List<Point3D> plist = new List<Point3D>();
													float tmpZ = 0;
													// Places one point per length, at x 0, at the
													// running sum from z 0 taken before that length is
													// added. Lengths 2, 3 and 5 give points at z 0, 2
													// and 5 and two edges; an empty list gives no edges.
													for (int i = 0; i < divideLengths.Count; i++) {
																	plist.Add(new Point3D(0, GetYPos(tmpZ), tmpZ));
																	tmpZ += divideLengths[ i ];
													}
													for (int i = 0; i < plist.Count - 1; i++) {
																	elist.Add(new Edge(plist[ i ], plist[ i + 1 ]));
													}
													return elist;
									}
									public override List<Edge> GetEdgeList(int dividePart) {
													List<Edge> elist = new List<Edge>();
													List<Point3D> plist = new List<Point3D>();
													// Starts at the far end, as the constructor does, so
													// stepping by increasing angle runs toward the
													// start. Reverse then orders the points from the
													// start point. A dividePart of 1 or less gives just
													// the two end points and one edge.
													plist.Add(new Point3D(_startPoint.x, _startPoint.y, _span + _startPoint.z));
													for (int i = 1; i < dividePart; i++) {
																	// Zero sag: points step back from the far end along
																	// z in equal parts of the span.
																	if (_height == 0) {
																					plist.Add(new Point3D(_startPoint.x, _startPoint.y, _startPoint.z + _span - i * _span / dividePart));
																					continue;
																	}
																	double angle = _startAngle + (_endAngle - _startAngle) * i / dividePart;
																	angle = angle * Math.PI / 180;
																	float _z = System.Convert.ToSingle(_centerPt.z + _radius * Math.Cos(angle));
																	float _y = System.Convert.ToSingle(_centerPt.y + _radius * Math.Sin(angle));
																	float _x = _centerPt.x;
																	plist.Add(new Point3D(_x, _y, _z));
													}
													plist.Add(Point3D.Copy(_startPoint));
													plist.Reverse();
													for (int i = 0; i < plist.Count - 1; i++) {
																	elist.Add(new Edge(plist[ i ], plist[ i + 1 ]));
													}
													return elist;
									}
									/// <summary>
									/// 根据参数寻找一个同类型的线形
									/// </summary>
									/// <param name="pt">起点</param>
									/// <param name="spanLength">长度</param>
									/// <param name="spanHeight">垂度</param>
									/// <returns></returns>
									public override Curve GetNewInstance(Point3D pt, float spanLength, float spanHeight) {
													// Uses the three-argument constructor, so the new
													// curve holds no points or edges, and its DividePart
													// stays at the base default.
													ArcCurve newCurve = new ArcCurve(pt, spanLength, spanHeight);
													return newCurve;
									}
									public override float GetYPos(float zPos) {
													// Zero sag returns 0 here, not the start point's
													// height.
													if (_height == 0) return 0f;
													else {
																	float _yPos = 0;
																	// Height of the circle at a horizontal offset of
																	// zPos − centre z from the centre. In the example
																	// above, zPos 0 gives 0 and zPos 5 gives 5. Offsets
																	// larger than the radius give NaN.
																	_yPos = (float)Math.Sqrt(_radius * _radius - (zPos - _centerPt.z) * (zPos - _centerPt.z)) + _centerPt.y;
																	return _yPos;
													}
									}
									#endregion
					}               //ArcCurve
}				// Geometry
