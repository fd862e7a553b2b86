/*
 * Represents a 2D line as a point P plus a parameter t times a direction d, and answers whether
 * and where two lines or segments meet. Segment tests treat t from 0 to 1 as the segment, which
 * the Edge2D constructor sets up from Pt1 and the Pt1-to-Pt2 vector. Parallel checks compare
 * squared cross products with miniError scaled by squared lengths, so they do not depend on how
 * long the directions are.
 */
using System;

namespace Geometry
{
    public class ParaLine2D
    {
        /// <summary>
        /// Tolerance on the squared sine of the angle between two directions; below it they count
        /// as parallel.
        /// </summary>
        private const float miniError = 0.000000000001f;
        private Point2D _p;
        private Vector2D _d;

        public ParaLine2D(Point2D p, Vector2D d)
        {
            // The point is copied, but d is kept as the caller's own object.
            _p = new Point2D(p.x, p.y);
            _d = d;
        }

        public ParaLine2D(Edge2D edge)
        {
            _p = new Point2D(edge.Pt1.x, edge.Pt1.y);
            _d = new Vector2D(edge);
        }

        public ParaLine2D(float a, float b, float c)
        {
            // The line a·x + b·y + c = 0 is stored as its point nearest the origin with direction
            // (-b, a); for example, a 0, b 1, c -2 (the line y = 2) gives the point (0, 2) and
            // direction (-1, 0).
            float x = (float)(-a * c / (a * a + b * b));
            float y = (float)(-b * c / (a * a + b * b));
            _p = new Point2D(x, y);
            _d = new Vector2D((float)(-b), (float)(a));
        }

        //构造点p垂直于pl的直线
        public ParaLine2D(Point2D p,ParaLine2D pl)
        {
            _p = new Point2D(p.x,p.y);
            // Swapping and negating the components turns pl's direction a quarter turn clockwise,
            // giving a line through p perpendicular to pl.
            _d = new Vector2D(pl.d.y, -pl.d.x);   
        }

        public static Point2D LineIntersect(ParaLine2D l1, ParaLine2D l2)
        {
            int flag = FindLineIntersection(l1, l2);
            if (flag != 1) throw new Exception("两直线不相交!");
            // Solves P1 + s·d1 = P2 + t·d2 for s by crossing both sides with d2, giving s = (P2 -
            // P1) × d2 / (d1 × d2). For example, P1 (0,0), d1 (1,0), P2 (2,-1) and d2 (0,1) give s
            // = 2, so the point is (2, 0).
            float rst = Vector2D.Kross(new Vector2D(l1.P, l2.P), l2.d);
            float temp = Vector2D.Kross(l1.d, l2.d);
            rst /= temp;
            return l1.GetResultOfPt(rst);
        }

        public static int FindLineIntersection(ParaLine2D l1,ParaLine2D l2)
        {
            Vector2D v1 = new Vector2D(l2.P, l1.P);
            float temp = Vector2D.Kross(l1.d, l2.d);
            float sd = temp * temp;
            float lr1 = l1.d.Length;
            float lr2 = l2.d.Length;
            // Returns 1 when the directions are not parallel, 0 when they are parallel but the
            // offset between the points is not along d1, and 2 when the lines coincide.
            if (sd > miniError * lr1 * lr1 * lr2 * lr2)
                return 1;
            temp = Vector2D.Kross(v1, l1.d);
            sd = temp * temp;
            float lrv1 = v1.Length;
            if (sd > miniError * lr1 * lr1 * lrv1 * lrv1)
                return 0;
            return 2;
        }

        public static int FindEdgeIntersection(ParaLine2D pl1, ParaLine2D pl2)
        {
            Point2D a = pl1.P;
            Vector2D b = pl1.d;
            Point2D c = pl2.P;
            Vector2D d = pl2.d;
            // Treats both lines as segments a + s·b and c + t·d with s and t in [0, 1]; returns 0
            // for no contact, 1 for one shared point and 2 for a collinear overlap.
            Point2D diff = c - a;
            float crossBD = b.x * d.y - b.y * d.x;
            float sqrCrossBD = crossBD * crossBD;
            float lengthSquareB = b.x * b.x + b.y * b.y;
            float lengthSquareD = d.x * d.x + d.y * d.y;
            if (sqrCrossBD > miniError * lengthSquareB * lengthSquareD)
            {
                // s and t solve a + s·b = c + t·d by cross products; both must lie in [0, 1] for
                // the segments to cross.
                float s = (diff.x * d.y - diff.y * d.x) / crossBD;
                if (s < 0 || s > 1)
                {
                    return 0;
                }
                float t = (diff.x * b.y - diff.y * b.x) / crossBD;
                if (t < 0 || t > 1)
                {
                    return 0;
                }
                return 1;
            }//线段不平行
            float sqrLengthDiff = diff.x * diff.x + diff.y * diff.y;
            crossBD = diff.x * b.y - diff.y * b.x;
            sqrCrossBD = crossBD * crossBD;
            if (sqrCrossBD > miniError * lengthSquareB * sqrLengthDiff)
                return 0;//线段平行但不共线

            // In the collinear case, c and c + d are expressed as fractions along b. For example,
            // a (0,0), b (4,0), c (2,0) and d (4,0) give 0.5 and 1.5; [0, 1] overlaps [0.5, 1.5]
            // in [0.5, 1], so 2 is returned. The overlap bounds written to w are not used.
            float dotB1 = Vector2D.Dot(b, diff) / lengthSquareB;
            float dotB2 = dotB1 + Vector2D.Dot(b, d) / lengthSquareB;
            float[] w = new float[2];
            float dotB1min = (dotB1 > dotB2) ? dotB2 : dotB1;
            float dotB1max = (dotB1 > dotB2) ? dotB1 : dotB2;
            int FindZoneRlt = FindZoneIntersection(0, 1, dotB1min, dotB1max, ref w);
            return FindZoneRlt;
        }

        //求两个直线段相交部分区间
        private static int FindZoneIntersection(float u0, float u1, float v0, float v1, ref float[] w)
        {
            // Expects u0 <= u1 and v0 <= v1. Returns 0 for disjoint ranges, 2 with w holding the
            // overlap when they share an interval, and 1 with w[0] set when they only touch at an
            // end, as when u1 equals v0.
            if (u1 < v0 || u0 > v1)
                return 0;//无交
            else if (u1 > v0)
            {
                if (u0 < v1)
                {
                    if (u0 < v0)
                        w[0] = v0;
                    else
                        w[0] = u0;
                    if (u1 > v1)
                        w[1] = v1;
                    else
                        w[1] = u1;
                    return 2;//重合
                }
                else
                {
                    w[0] = u0;
                    return 1;//交于一点
                }
            }
            else
            {
                w[0] = u1;
                return 1;//交于一点
            }
        }

        public Point2D GetResultOfPt(float t)
        {
            // The point at parameter t, P + t·d.
            Vector2D rst = new Vector2D(_p.x + _d.x * t, _p.y + _d.y * t);
            return new Point2D(rst.x, rst.y);
        }

        public Point2D P
        {
            get
            {
                return _p;
            }
        }

        public Vector2D d
        {
            get
            {
                return _d;
            }
            set
            {
                _d = value;
            }
        }
    }
}
