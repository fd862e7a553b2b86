/*
 * Represents a 2D vector whose length is cached in _Length. Every constructor except the default
 * one fills the cache, and so do the operators, which build new vectors through those
 * constructors. Setting x or y, Unitization and MirrorRotate leave the cache as it was, so after
 * changing components call GetLength before relying on Length or Unitization. The static helpers
 * give the angle, dot product and cross product.
 */
using System;

namespace Geometry
{
    public class Vector2D
    {
        private float _x;
        public float x
        {
            get { return _x; }
            set { _x = value; }
        }
        private float _y;

        public float y
        {
            get { return _y; }
            set { _y = value; }
        }
        /// <summary>
        /// Changed only by GetLength; the default constructor leaves it at 0.
        /// </summary>
        private float _Length;

        public float Length
        {
            get { return _Length; }
        }

        public Vector2D()
        { }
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

        ///<summary>
        ///顺时针旋转90度获取一个向量
        ///</summary>
        public Vector2D GetFxiangl()
        {
            // Maps (x, y) to (y, -x); for example (1, 0) becomes (0, -1), a clockwise quarter
            // turn.
            return new Vector2D(this.y, -this.x);
        }
        /// <summary>
        /// 求两个平面内向量的夹角。
        /// </summary>
        /// <param name="vector1">向量1。</param>
        /// <param name="vector2">向量2。</param>
        /// <returns>向量1和向量2的夹角（弧度）。</returns>
        public static float Angle(Vector2D vector1, Vector2D vector2)
        {
            // Returns an angle in [0, π]. The ratio is clamped to [-1, 1] so rounding cannot push
            // Acos out of its domain, and a zero-length vector gives 0. Example: (1, 0) and (0, 1)
            // give π/2.
            double product = vector1.x * vector2.x + vector1.y * vector2.y;
            double denominator1 = vector1.x * vector1.x + vector1.y * vector1.y;
            double denominator2 = vector2.x * vector2.x + vector2.y * vector2.y;
            if (denominator1 == 0 || denominator2 == 0)
                return 0;
            double ratio = product / Math.Sqrt(denominator1) / Math.Sqrt(denominator2);
            double result = Math.Acos(Math.Max(-1.0, Math.Min(1.0, ratio)));

            return (float)Math.Abs(result);
        }
        /// <summary>
        /// 获取一个向量关于另一个向量的镜像
        /// </summary>
        public void MirrorRotate(Vector2D vector)
        {
            // Reflects this vector across the line of the argument as 2(this·u)u - this. The
            // argument is normalized in place, so the caller's vector changes while its Length
            // keeps the old value. Example: this (1, 1) and vector (1, 0) give (1, -1). A
            // reflection keeps the length, so this vector's cached Length stays valid.
            vector.GetLength();
            vector.Unitization();//将vector单位化
            float cos = Vector2D.Dot(this, vector);

            Vector2D V = 2 * cos * vector;
            if (Vector2D.Angle(V, this) > Math.PI / 2.0)
            {
                V = -V;
            }
            V -= this;
            this._x = V.x;
            this._y = V.y;
        }
        /// <summary>
        /// Recomputes the cache from the current components and passes it through
        /// MiniError.ErrorAdjust.
        /// </summary>
        public void GetLength()
        {
            _Length = (float)Math.Sqrt(this.x * this.x + this.y * this.y);
            MiniError.ErrorAdjust(ref this._Length);
        }
        /// <summary>
        /// Divides by the cached _Length without refreshing it, and leaves _Length unchanged, so
        /// Length keeps the old magnitude instead of 1. A zero cache gives NaN or infinite
        /// components.
        /// </summary>
        public void Unitization()
        {
            _x = _x / _Length;
            _y = _y / _Length;
        }
        /// <summary>
        /// Returns the z component of the 3D cross product. It is positive when v2 turns
        /// counterclockwise from v1: (1, 0) and (0, 1) give 1.
        /// </summary>
        public static float Kross(Vector2D v1, Vector2D v2)
        {
            float f = v1.x * v2.y - v2.x * v1.y;
            return f;
        }
        public static float Dot(Vector2D v1, Vector2D v2)
        {
            return v1.x * v2.x + v1.y * v2.y;
        }
        public static float Dot(Vector2D v1, Point2D p2)
        {
            return v1.x * p2.x + v1.y * p2.y;
        }
        public static Vector2D operator +(Vector2D v1, Vector2D v2)//向量加法
        {
            return new Vector2D(v1.x + v2.x, v1.y + v2.y);
        }
        public static Vector2D operator -(Vector2D v1, Vector2D v2)//向量减法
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
    }
}
