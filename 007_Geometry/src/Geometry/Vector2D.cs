/*
 * A mutable 2D vector with arithmetic, dot and cross products, angle and reflection. Its length is
 * cached in a field at construction and by GetLength, so writing x or y through the setters, or
 * calling Unitization, leaves Length stale until GetLength runs again.
 */
using System;

namespace Geometry
{
    public class Vector2D
    {
        private float _x;
        private float _y;
        private float _Length;

        //默认构造函数
        public Vector2D()
        {
        }

        //以坐标分量创建向量
        public Vector2D(float x, float y)
        {
            _x = x;
            _y = y;
            GetLength();
        }

        public Vector2D(Point2D pt1, Point2D pt2)
        {
            _x = pt2.x - pt1.x;
            _y = pt2.y - pt1.y;
            GetLength();
        }

        public Vector2D(Edge2D edge)
        {
            _x = edge.Pt2.x - edge.Pt1.x;
            _y = edge.Pt2.y - edge.Pt1.y;
            GetLength();
        }

        //获得两向量间的夹角,夹角单位定为弧度
        public static float Angle(Vector2D vector1, Vector2D vector2)
        {
            // The cosine is clamped to [-1, 1] before Acos so rounding cannot produce NaN. The
            // result is in radians between 0 and π, and 0 is returned if either vector has zero
            // length.
            double temp = vector1.x * vector2.x + vector1.y * vector2.y;
            double temp1 = vector1.x * vector1.x + vector1.y * vector1.y;
            double temp2 = vector2.x * vector2.x + vector2.y * vector2.y;
            if (temp1 == 0 || temp2 == 0)
                return 0;
            double mo = Math.Acos(Math.Max(-1.0, Math.Min(1.0, temp / Math.Sqrt(temp1) / Math.Sqrt(temp2))));
            return (float)Math.Abs(mo);
        }

        //向量镜像旋转，旋转方向垂直于向量vector（需要单位化）
        public void MirrorRotate(Vector2D vector)//参数vector是要依照它旋转的向量
        {
            // Reflects this vector across the line along vector: with unit u it becomes 2(v·u)u -
            // v. For example, (1,1) reflected across (1,0) gives (1,-1). The argument itself is
            // scaled to unit length in place.
            vector.GetLength();
            vector.Unitization();
            float f = Dot(this, vector);
            Vector2D v1 = 2 * f * vector;
            Vector2D v = new Vector2D(_x, _y);//首先先复制一个该vector的副本
            if (Angle(v1, v) > Math.PI / 2)
            {
                v1 = -v1;
            }
            v1 = v1 - v;
            _x = v1.x;
            _y = v1.y;
        }

        public void GetLength()
        {
            _Length = (float)Math.Sqrt(x * x + y * y);
            // Lengths under 1e-6 are snapped to exactly 0 by MiniError.ErrorAdjust.
            MiniError.ErrorAdjust(ref _Length);
        }

        //单位化向量
        public void Unitization()
        {
            // Divides by the cached length without updating it, which is why MirrorRotate calls
            // GetLength first; a cached length of 0 yields infinite or NaN components.
            _x /= _Length;
            _y /= _Length;
        }

        /// <summary>
        /// The z component of the 3D cross product: positive when v2 turns counter-clockwise from
        /// v1, zero for parallel vectors; for example, (1,0) and (0,1) give 1.
        /// </summary>
        public static float Kross(Vector2D v1, Vector2D v2)
        {
            float f = v1.x * v2.y - v2.x * v1.y;
            return f;
        }

        //点积
        public static float Dot(Vector2D v1, Vector2D v2)
        {
            return v1.x * v2.x + v1.y * v2.y;
        }

        /// <summary>
        /// Treats the point as a position vector from the origin.
        /// </summary>
        public static float Dot(Vector2D v1,Point2D p2)
        {
            return v1.x * p2.x + v1.y * p2.y;
        }

        /// <summary>
        /// Each operator returns a new vector whose length is computed fresh by the constructor.
        /// </summary>
        public static Vector2D operator +(Vector2D v1, Vector2D v2)
        {
            return new Vector2D(v1.x + v2.x, v1.y + v2.y);
        }

        public static Vector2D operator -(Vector2D v1, Vector2D v2)
        {
            return new Vector2D(v1.x - v2.x, v1.y - v2.y);
        }

        public static Vector2D operator *(Vector2D v1, float f)
        {
            return new Vector2D(v1.x * f, v1.y * f);
        }

        public static Vector2D operator *(float f, Vector2D v1)
        {
            return v1 * f;
        }

        public static Vector2D operator -(Vector2D vector)
        {
            return new Vector2D(-vector.x, -vector.y);
        }

        public Vector2D Clone()
        {
            return new Vector2D(_x, _y);
        }

        public float x
        {
            get
            {
                return _x;
            }
            set
            {
                _x = value;
            }
        }

        public float y
        {
            get
            {
                return _y;
            }
            set
            {
                _y = value;
            }
        }

        public float Length
        {
            get
            {
                return _Length;
            }
        }
    }
}
