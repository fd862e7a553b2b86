/*
 * Represents a 2D line as point P plus multiples of direction d, and tests lines and segments for
 * intersection. Lines come from a point and direction, an edge, the coefficients of a·x + b·y + c
 * = 0, or a foot point and a line to stand perpendicular to. FindLineIntersection classifies two
 * infinite lines, and LineIntersect solves for their crossing. FindEdgeIntersection treats each
 * instance as the segment from P to P + d.
 */
using System.Windows.Forms;


namespace Geometry {
	public class ParaLine2D {

		private Point2D _p;
		private Vector2D _d;

		/// <summary>
		/// 直线上的一个点
		/// </summary>
		public Point2D P {
			get { return _p; }
		}

		/// <summary>
		/// 直线上的一个向量
		/// </summary>
		public Vector2D d {
			get { return _d; }
			set { _d = value; }
		}

		/// <summary>
		/// Threshold on the squared sine of the angle between directions, so angles below about
		/// 1e-6 radians count as parallel, whatever the vector lengths.
		/// </summary>
		private const float miniError = 1e-12f;

		public ParaLine2D(Point2D p, Vector2D d) {

			_p = new Point2D(p.x, p.y);
			_d = d;

		}

		public ParaLine2D(Edge2D edge) {
			_p = new Point2D(edge.Pt1.x, edge.Pt1.y);
			_d = new Vector2D(edge);
		}

		public ParaLine2D(float a, float b, float c) {

			// P is the foot of the perpendicular from the origin, and d = (−b, a) runs along the
			// line. a = 0, b = 1, c = −2 (the line y = 2) gives P (0, 2) and d (−1, 0). a = b = 0
			// divides by zero.
			float t1 = -a * c / (a * a + b * b);
			float t2 = -b * c / (a * a + b * b);
			_p = new Point2D(t1, t2);
			_d = new Vector2D(-b, a);
		}

		//输入p是垂足
		public ParaLine2D(Point2D p, ParaLine2D pl) {
			_p = new Point2D(p.x, p.y);
			// Direction is pl's direction turned a quarter turn clockwise, (y, −x).
			_d = new Vector2D(pl.d.y, -pl.d.x);
		}

		public static Point2D LineIntersect(ParaLine2D l1, ParaLine2D l2) {
			int code = FindLineIntersection(l1, l2);
			if (code != 1) {
				MessageBox.Show("两直线不相交!");
				return null;
			}
			// Solves P1 + t·d1 = P2 + s·d2 for t as a ratio of cross products, then evaluates l1
			// at t.
			float temp = Vector2D.Kross(new Vector2D(l1.P, l2.P), l2.d);
			float temp2 = Vector2D.Kross(l1.d, l2.d);
			temp2 = temp / temp2;
			return l1.GetResultOfPt(temp2);
		}

		//1代表相交，0代表平行，2代表共线
		public static int FindLineIntersection(ParaLine2D l1, ParaLine2D l2) {
			Vector2D vp = new Vector2D(l2.P, l1.P);
			float kross = Vector2D.Kross(l1.d, l2.d);
			float sqrKross = kross * kross;
			float len1 = l1.d.Length;
			float len2 = l2.d.Length;
			// The lines cross when the squared cross product exceeds miniError·|d1|²·|d2|².
			// Otherwise the offset between the two base points decides between parallel (0) and
			// collinear (2).
			if (sqrKross > miniError * len1 * len1 * len2 * len2)					//相交
				return 1;
			float vpLength = vp.Length;
			kross = Vector2D.Kross(vp, l1.d);
			sqrKross = kross * kross;
			if (sqrKross > miniError * len1 * len1 * vpLength * vpLength)					//平行
				return 0;
			else														//共线
				return 2;
		}

		//code:0为不相交，1为相交
		public static int FindEdgeIntersection(ParaLine2D pl1, ParaLine2D pl2) {
			Point2D p1 = pl1.P;
			Vector2D d1 = pl1.d;
			Point2D p2 = pl2.P;
			Vector2D d2 = pl2.d;

			Point2D p = p2 - p1;					//from edge1.pt1 to edge2.pt1
			float kross = d1.x * d2.y - d1.y * d2.x;		//edge1.x*edge2.y-edge1.y*edge2.x,里面有1x2
			float sqrKross = kross * kross;						//45度判定用2是叉积模的平方(小于某误差是)
			float sqrLen1 = (d1.x * d1.x + d1.y * d1.y);			//edge1是直线1上的某直线的方向向量
			float sqrLen2 = (d2.x * d2.x + d2.y * d2.y);			//edge2是直线2上的某直线的方向向量

			// s and s2 are the crossing's positions along the first and second segment, and both
			// must lie in [0, 1].
			if (sqrKross > miniError * sqrLen1 * sqrLen2)				//不平行，用初等几何中比值相等法
			{
				//p.x to edge1.x
				float s = (p.x * d2.y - p.y * d2.x) / kross; //s为在edge1中比例

				if (s < 0 || s > 1) {
					return 0;
					//没有相交
				}
				float s2 = (p.x * d1.y - p.y * d1.x) / kross; //s为在edge2中比例

				if (s2 < 0 || s2 > 1) {
					return 0;
					//没有相交
				}

				return 1;
				//相交

			} else //平行
			  {
				//接近平行的情况下，不会漏判的

				//出现这种情况只有2个情况
				//1.线段共线
				//2.不判段共线
				//分解为三步

				//1.判断线段是否在其所在直线上(接近平行,第一个条件已经成立)

				/////如果2条线段平行但不共线则不能求，要先判断共线
				///判断是否共线,用面积法判断
				float p2LengthSqrt = p.x * p.x + p.y * p.y;
				kross = p.x * d1.y - p.y * d1.x;
				sqrKross = kross * kross;

				if (sqrKross > miniError * sqrLen1 * p2LengthSqrt) //不共线
				{
					return 0;
				}

				//2.判断是否在线段内

				float t0 = Vector2D.Dot(d1, p) / sqrLen1; //edge2 在edge1所表示直线方程中的参数,从this.pt1开始
				// t0 and t1 project the second segment's ends onto the first segment's parameter.
				// P1 (0,0), d1 (2,0), P2 (1,0), d2 (2,0) give 0.5 and 1.5, overlapping [0, 1] on
				// [0.5, 1], so the code returned is 2.
				float t1 = t0 + Vector2D.Dot(d1, d2) / sqrLen1;
				float twmin = t0;
				float twmax = t1;

				if (twmin > twmax) //析构算法要求,作一交换
				{
					float Temp = twmin;
					twmin = twmax;			//下界
					twmax = Temp;			//上界
				}

				float[] w = new float[ 2 ];

				int code2 =
					FindZoneIntersection(0,
						1,
						twmin,
						twmax,
						ref w);

				return code2;
			}
		}
		private static int FindZoneIntersection(float u0, float u1,
			float v0, float v1,
			ref float[] w) {
			// Returns 0 for disjoint intervals and 2, with the overlap in w, when the overlap has
			// positive length. When the intervals only touch, it returns 1 with the shared end in
			// w[0]: [0, 1] and [1, 3] give 1 with w[0] = 1.
			if (u1 < v0 || u0 > v1) {
				return 0;
			} else if (u1 > v0) {
				if (u0 < v1) {
					if (u0 < v0) {
						w[ 0 ] = v0;
					} else {
						w[ 0 ] = u0;
					}

					if (u1 > v1) {
						w[ 1 ] = v1;
					} else {
						w[ 1 ] = u1;
					}

					return 2;
				} else //only one point
				{
					w[ 0 ] = u0; //  == v1

					return 1;
				}
			} else //only one point
			  {
				w[ 0 ] = u1; // == v0

				return 1;
			}
		}

		public Point2D GetResultOfPt(float t) {
			// Point at parameter t, that is P + t·d.
			Vector2D m = new Vector2D(_p.x + _d.x * t, _p.y + _d.y * t);
			return new Point2D(m.x, m.y);
		}
	}//ParaLine2D
}  //Geometry
