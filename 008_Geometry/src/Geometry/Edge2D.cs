/*
 * Represents a 2D segment and keeps its length and its direction vector, end minus start, next to
 * its endpoints. Both constructors set the endpoints first and then call GetLength and GetVector.
 * Setting Pt1 or Pt2 later does not recompute Length or Vector.
 */
using System;

namespace Geometry
{
    public class Edge2D
    {
        private Point2D _pt1;

        public Point2D Pt1
        {
            get { return _pt1; }
            set { _pt1 = value; }
        }
        private Point2D _pt2;

        public Point2D Pt2
        {
            get { return _pt2; }
            set { _pt2 = value; }
        }
        private float _length;

        public float Length
        {
            get { return _length; }
            set { _length = value; }
        }
        private Vector2D _vector;

        public Vector2D Vector
        {
            get { return _vector; }
            set { _vector = value; }
        }

        public Edge2D(Point2D pt1, Point2D pt2)
        {
            _pt1 = pt1;
            _pt2 = pt2;
            GetLength();
            GetVector();

        }

        /// <summary>
        /// Projects a 3D edge onto a coordinate plane by dropping one axis: xy keeps x and y, xz
        /// keeps x and z, and yz keeps y and z.
        /// </summary>
        public Edge2D(Edge edge, Plane pl)
        {
            switch (pl)
            {
                case Plane.xy:
                    _pt1 = new Point2D(edge.beginPoint.x, edge.beginPoint.y);
                    _pt2 = new Point2D(edge.endPoint.x, edge.endPoint.y);
                    break;
                case Plane.xz:
                    _pt1 = new Point2D(edge.beginPoint.x, edge.beginPoint.z);
                    _pt2 = new Point2D(edge.endPoint.x, edge.endPoint.z);
                    break;
                case Plane.yz:
                    _pt1 = new Point2D(edge.beginPoint.y, edge.beginPoint.z);
                    _pt2 = new Point2D(edge.endPoint.y, edge.endPoint.z);
                    break;
            }
            GetLength();
            GetVector();
        }
        private void GetLength()
        {
            _length = Math.Abs(Point2D.Distance(_pt1, _pt2));
        }
        /// <summary>
        /// Public, unlike GetLength, so a caller who changes Pt1 or Pt2 can refresh Vector; Length
        /// has no public refresh.
        /// </summary>
        public void GetVector()
        {
            _vector = new Vector2D(_pt2.x - _pt1.x, _pt2.y - _pt1.y);
        }
    }
}
