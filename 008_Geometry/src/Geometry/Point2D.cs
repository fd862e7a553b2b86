/*
 * A mutable float 2D point with helpers for Euclidean and squared distance, subtraction, copying,
 * text output, an origin shift that negates y, and projection onto an edge. GetProjectPt builds
 * one ParaLine2D from the edge and another from this point and that line, then returns the point
 * ParaLine2D.LineIntersect gives for the pair.
 */
using System;

namespace Geometry
{
    public class Point2D
    {
        private Single _x;
        private Single _y;

        public Single x
        {
            get
            {
                return this._x;
            }
            set
            {
                this._x = value;
            }
        }

        public Single y
        {
            get
            {
                return this._y;
            }
            set
            {
                this._y = value;
            }
        }


        public Point2D()
        {
        }

        public Point2D(Single x, Single y)
        {
            this._x = x;
            this._y = y;
        }

        public Point2D GetProjectPt(Edge2D edge)
        {
            ParaLine2D para = new ParaLine2D(edge);
            ParaLine2D temppara = new ParaLine2D(this, para);

            return ParaLine2D.LineIntersect(para, temppara);

        }

        /// <summary>
        /// Works on a clone so pt stays unchanged; e.g. pt (5, 3) with x 2, y 7 gives (3, -4), then
        /// (3, 4) after negating y.
        /// </summary>
        public static Point2D ToDiKaEr(Point2D pt, float x, float y)
        {
            Point2D point = pt.Clone();
            point.x = point.x - x;
            point.y = point.y - y;
            point.y = -point.y;
            return point;
        }
        public static float Distance(Point2D p1, Point2D p2)
        {

            return (float)Math.Sqrt((p1.x - p2.x) * (p1.x - p2.x) + (p1.y - p2.y) * (p1.y - p2.y));
        }
        public static float Distance_Square(Point2D p1, Point2D p2)
        {

            // Skips the square root, which is enough when only comparing distances.
            return (p1.x - p2.x) * (p1.x - p2.x) + (p1.y - p2.y) * (p1.y - p2.y);
        }


        public static Point2D operator -(Point2D p1, Point2D p2)
        {
            return new Point2D(p1.x - p2.x, p1.y - p2.y);
        }


        public Point2D Clone()
        {
            return new Point2D(x, y);
        }

        public override string ToString()
        {
            return "(" + x.ToString() + "," + y.ToString() + ")";
        }



    }
}
