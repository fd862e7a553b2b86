using System;
using System.Collections.Generic;

namespace Geometry {
					/// <summary>
					/// 悬链线类
					/// </summary>
					public class CatenaryCurve : Curve {
									/// <summary>
									/// 悬链线参数 a：y = a·(cosh(z/a) − 1)，在跨端取值为垂度
									/// </summary>
									private double _a;
									#region Constructors
									public CatenaryCurve() {
									}
									/// <summary>
									/// 直接指定起始点和跨径垂度
									/// </summary>
									/// <param name="startPoint">起点</param>
									/// <param name="span">跨径</param>
									/// <param name="height">垂度</param>
									public CatenaryCurve(Point3D startPoint, float span, float height) {
													_startPoint = Point3D.Copy(startPoint);
													_span = span;
													// Goes through Height, so a zero height becomes 1
													// before the divisions below.
													Height = height;
													// a solves a·(cosh(span/2a) − 1) = h by iteration,
													// starting from the parabola's span²/(8h).
													_a = _span * _span / (8 * _height);
													for (int i = 0; i < 60; i++) {
																	double c = 1 + Math.Abs(_height / _a);
																	_a = Math.Sign(_height) * _span / 2 / Math.Log(c + Math.Sqrt(c * c - 1));
													}
													// Length = 2a·sinh(span/2a).
													_length = (float)(2 * _a * Math.Sinh(_span / 2 / _a));
									}
									#endregion
									#region Methods
									/// <summary>
									/// 获得一个划分段后的边集
									/// </summary>
									/// <param name="dividePart"></param>
									/// <returns></returns>
									public override List<Edge> GetEdgeList(int dividePart) {
													List<Edge> elist = new List<Edge>();
													List<Point3D> plist = new List<Point3D>();
													plist.Add(_startPoint);
													for (int i = 1; i < dividePart; i++) {
																	double pos = _span / dividePart;
																	float zPos = Convert.ToSingle(-_span / 2 + pos * i);
																	// yPos is the catenary rise at zPos, measured from
																	// midspan. yMax is the same rise at the ends.
																	float yPos = Convert.ToSingle(_a * (Math.Cosh(zPos / _a) - 1));
																	float yMax = Convert.ToSingle(_a * (Math.Cosh(_span / 2 / _a) - 1));
																	float _x = _startPoint.x;
																	// The ±height terms cancel, so y = start y + yMax −
																	// yPos. That equals start y at both ends and start y
																	// + yMax at midspan.
																	float _y = _startPoint.y - (yPos - _height) + (yMax - _height);
																	float _z = _startPoint.z + (_span / 2 + zPos);
																	plist.Add(new Point3D(_x, _y, _z));
													}
													plist.Add(new Point3D(_startPoint.x, _startPoint.y, _startPoint.z + _span));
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
													CatenaryCurve newCurve = new CatenaryCurve(pt, spanLength, spanHeight);
													return newCurve;
									}
									/// <summary>
									/// 获得在某一点x上的高程y
									/// </summary>
									/// <param name="xPos">桥道线的Z坐标</param>
									/// <returns></returns>
									public override float GetYPos(float xPos) {
													float yPos = 0;
													yPos = Convert.ToSingle(_a * (Math.Cosh((xPos - _startPoint.z - _span / 2) / _a) - 1));
													float yMax = Convert.ToSingle(_a * (Math.Cosh(_span / 2 / _a) - 1));
													return _startPoint.y - (yPos - _height) + (yMax - _height);
									}
									#endregion
					}
}
