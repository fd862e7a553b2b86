/*
 * Describes a bridge span as the parabola y = 4h·z·(span − z)/span², with z measured from the
 * start point. It sits at the start point's height at both ends and rises by the sag h at midspan.
 * GetEdgeList samples it in equal steps along z, and GetYPos evaluates it at an absolute z.
 */
using System;
using System.Collections.Generic;

namespace Geometry {
					/// <summary>
					/// 抛物线形的桥跨线形
					/// </summary>
					[System.Serializable]
					public class ParabolaCurve : Curve {
									#region Constructors
									public ParabolaCurve() {
									}
									/// <summary>
									/// 构造
									/// </summary>
									/// <param name="startPoint">起点</param>
									/// <param name="span">跨径</param>
									/// <param name="height">垂度</param>
									public ParabolaCurve(Point3D startPoint, float span, float height) {
													_startPoint = new Point3D();
													_startPoint = Point3D.Copy(startPoint);
													_span = span;
													// Assigned directly rather than through Height, so a
													// zero sag stays 0 and gives a flat line.
													_height = height;
													// Length estimate from span and sag. It equals the
													// span when the sag is 0, and span 10 with sag 2
													// gives 10/3·(√1.64 + 2) ≈ 10.94.
													_length = (float)(_span / 3 * (Math.Sqrt(1 + 16 * _height * _height / (_span * _span)) + 2));
									}
									#endregion
									#region Methods
									/// <summary>
									/// 获得节点集
									/// </summary>
									/// <param name="dividePart">划分数</param>
									/// <returns></returns>
									public override List<Edge> GetEdgeList(int dividePart) {
													List<Edge> elist = new List<Edge>();
													List<Point3D> plist = new List<Point3D>();
													// The first point is _startPoint and the last shares
													// its y, so a dividePart of 1 or less yields a
													// single edge.
													plist.Add(_startPoint);
													for (int i = 1; i < dividePart; i++) {
																	double pos = _span / dividePart;
																	float zPos = Convert.ToSingle(pos * i);
																	// At midspan with span 10 and sag 2: −8/100·25 +
																	// 8/10·5 = −2 + 4 = 2, the full sag.
																	float yPos = Convert.ToSingle(-4 * _height / (_span * _span) * zPos * zPos + 4 * _height / _span * zPos);
																	float _x = _startPoint.x;
																	float _y = _startPoint.y + yPos;
																	float _z = _startPoint.z + zPos;
																	plist.Add(new Point3D(_x, _y, _z));
													}
													plist.Add(new Point3D(_startPoint.x, _startPoint.y, _startPoint.z + _span));
													for (int i = 0; i < plist.Count - 1; i++) {
																	elist.Add(new Edge(plist[ i ], plist[ i + 1 ]));
													}
													return elist;
									}
									public override Curve GetNewInstance(Point3D pt, float spanLength, float spanHeight) {
													ParabolaCurve newCurve = new ParabolaCurve(pt, spanLength, spanHeight);
													return newCurve;
									}
									/// <summary>
									/// 获得在某一点x上的高程y
									/// </summary>
									/// <param name="zPos">桥道线的Z坐标</param>
									/// <returns></returns>
									public override float GetYPos(float zPos) {
													float yPos = 0;
													// Same curve as GetEdgeList, shifted so z is
													// absolute and the result includes the start point's
													// height.
													yPos = Convert.ToSingle(-4 * _height / (_span * _span) * (zPos - _startPoint.z) * (zPos - _startPoint.z) + 4 * _height / _span * (zPos - _startPoint.z));
													return yPos + _startPoint.y;
									}
									#endregion
					}
}
