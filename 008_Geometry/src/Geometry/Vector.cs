using System;

namespace Geometry
{
    /// <summary>
    /// 空间向量类。
    /// </summary>
    [Serializable]
    public class Vector
    {
        public float x;
        public float y;
        public float z;

        public Vector()
        {
        }

        public Vector(float x, float y, float z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }

        /// <summary>
        /// 由起点指向终点的向量。
        /// </summary>
        public Vector(Point3D from, Point3D to)
            : this(to.x - from.x, to.y - from.y, to.z - from.z)
        {
        }

        /// <summary>
        /// 由边的起点指向终点的向量。
        /// </summary>
        public Vector(Edge edge)
            : this(edge.beginPoint, edge.endPoint)
        {
        }

        public float Length()
        {
            return (float)Math.Sqrt(x * x + y * y + z * z);
        }

        /// <summary>
        /// 单位化（改变自身）；零向量保持为零。
        /// </summary>
        public void Normalize()
        {
            float length = Length();
            if (length == 0)
                return;
            x /= length;
            y /= length;
            z /= length;
        }

        public bool IsZero()
        {
            return x == 0 && y == 0 && z == 0;
        }

        /// <summary>
        /// 向量在竖平面内的方位角（z 为水平轴，y 为竖轴），弧度，0 到 2π。
        /// </summary>
        public float GetAngel()
        {
            double angle = Math.Atan2(y, z);
            if (angle < 0)
                angle += 2 * Math.PI;
            return (float)angle;
        }

        public static Vector Copy(Vector v)
        {
            return new Vector(v.x, v.y, v.z);
        }

        public static float Dot(Vector a, Vector b)
        {
            return a.x * b.x + a.y * b.y + a.z * b.z;
        }

        public static float Dot(Point3D a, Vector b)
        {
            return a.x * b.x + a.y * b.y + a.z * b.z;
        }

        public static Vector Cross(Vector a, Vector b)
        {
            return new Vector(a.y * b.z - a.z * b.y, a.z * b.x - a.x * b.z, a.x * b.y - a.y * b.x);
        }

        /// <summary>
        /// 三点所在平面的单位法向量（p0→p1 叉乘 p0→p2）。
        /// </summary>
        public static Vector GetNormal(Point3D p0, Point3D p1, Point3D p2)
        {
            Vector normal = Cross(new Vector(p0, p1), new Vector(p0, p2));
            normal.Normalize();
            return normal;
        }

        /// <summary>
        /// 两向量的夹角，弧度，0 到 π。
        /// </summary>
        public static float AngleOfTwoVectors(Vector a, Vector b)
        {
            double cos = Dot(a, b) / (a.Length() * b.Length());
            return (float)Math.Acos(Math.Max(-1.0, Math.Min(1.0, cos)));
        }

        public static Vector operator +(Vector a, Vector b)
        {
            return new Vector(a.x + b.x, a.y + b.y, a.z + b.z);
        }

        public static Vector operator -(Vector a, Vector b)
        {
            return new Vector(a.x - b.x, a.y - b.y, a.z - b.z);
        }

        public static Vector operator -(Vector a)
        {
            return new Vector(-a.x, -a.y, -a.z);
        }

        /// <summary>
        /// 各分量之差都小于 0.0001 时相等。
        /// </summary>
        public static bool operator ==(Vector a, Vector b)
        {
            if (ReferenceEquals(a, b))
                return true;
            if (a is null || b is null)
                return false;
            return Math.Abs(a.x - b.x) < 0.0001f && Math.Abs(a.y - b.y) < 0.0001f && Math.Abs(a.z - b.z) < 0.0001f;
        }

        public static bool operator !=(Vector a, Vector b)
        {
            return !(a == b);
        }

        public override bool Equals(object obj)
        {
            return base.Equals(obj);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        public static Vector operator *(float n, Vector a)
        {
            return new Vector(n * a.x, n * a.y, n * a.z);
        }
    }
}
