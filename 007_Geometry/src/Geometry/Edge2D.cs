/*
 * A 2D segment whose length and direction vector are worked out once at construction, either from
 * two points or by projecting a 3D Edge onto a coordinate plane. ParaLine2D and Vector2D read its
 * Pt1 and Pt2 to build lines and vectors.
 */
using System;

namespace Geometry
{
    public class Edge2D
    {
        private Point2D _pt1;   //边界点1
        private Point2D _pt2;   //边界点2
        private float _length;  //长度
        private Vector2D _vector;  //方向向量

        public Edge2D(Point2D pt1, Point2D pt2)
        {
            _pt1 = pt1;
            _pt2 = pt2;
            GetLength();
            GetVector();
        }

        //将三维边按某平面做二维转换
        public Edge2D(Edge edge, Plane pl)
        {
            // The projection keeps two coordinates and drops the third: xy drops z, xz drops y,
            // and yz drops x and uses y as the 2D x.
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
            // Length is cached here. The Pt1 and Pt2 setters refresh neither it nor the vector, so
            // after moving a point, GetVector must be called and Length set by hand.
            _length = (float)Math.Abs(Point2D.Distance(_pt1, _pt2));
        }

        public void GetVector()
        {
            // The direction runs from Pt1 to Pt2 and carries the segment's length.
            _vector = new Vector2D(_pt2.x - _pt1.x, _pt2.y - _pt1.y);
        }

        public Point2D Pt1
        {
            get
            {
                return _pt1;
            }
            set
            {
                _pt1 = value;
            }
        }

        public Point2D Pt2
        {
            get
            {
                return _pt2;
            }
            set
            {
                _pt2 = value;
            }
        }
        public float Length
        {
            get
            {
                return _length;
            }
            set
            {
                _length = value;
            }
        }
        public Vector2D Vector
        {
            get
            {
                return _vector;
            }
            set
            {
                _vector = value;
            }
        }
    }
}
