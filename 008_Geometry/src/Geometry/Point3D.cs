/*
 * Models a point in space as three public float coordinates and provides the arithmetic, distance,
 * projection, movement and rotation helpers the geometry code uses. The operators and static
 * helpers build new points or lists and never change their operands. == and != compare coordinates
 * within a distance tolerance. Equals and GetHashCode defer to BaseObject, so collection lookups
 * do not use that tolerance.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    [Serializable]
    /// <summary>
    /// 空间坐标点类。
    /// </summary>
    public class Point3D : BaseObject
    {
        public float x;
        public float y;
        public float z;

        /// <summary>
        /// 带参数构造函数。
        /// </summary>
        /// <param name="x">X坐标。</param>
        /// <param name="y">Y坐标。</param>
        /// <param name="z">Z坐标。</param>
        public Point3D(float x, float y, float z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }
        /// <summary>
        /// 默认构造后函数
        /// </summary>
        public Point3D()
        {
        }
        #region 重载运算符

        /// <summary>
        /// Translates the point by the vector; the Point3D-with-Point3D forms below use the same
        /// componentwise rule.
        /// </summary>
        public static Point3D operator +(Point3D a, Vector b)
        {
            return new Point3D(a.x + b.x, a.y + b.y, a.z + b.z);
        }

        public static Point3D operator -(Point3D a, Vector b)
        {
            return new Point3D(a.x - b.x, a.y - b.y, a.z - b.z);
        }
        public static Point3D operator +(Point3D a, Point3D b)
        {
            return new Point3D(a.x + b.x, a.y + b.y, a.z + b.z);
        }
        public static Point3D operator -(Point3D a, Point3D b)
        {
            return new Point3D(a.x - b.x, a.y - b.y, a.z - b.z);
        }
        /// <summary>
        /// Divides each coordinate in double precision and narrows the result back to float, so
        /// dividing by 0 gives infinite or NaN coordinates. Combined with +, (a + b) / 2 matches
        /// CenterPt(a, b) apart from rounding.
        /// </summary>
        public static Point3D operator /(Point3D a, double n)
        {
            return new Point3D((float)(a.x / (n * 1.0)), (float)(a.y / (n * 1.0)), (float)(a.z / (n * 1.0)));
        }
        public static Point3D operator *(Point3D a, double n)
        {
            return new Point3D((float)(a.x * n), (float)(a.y * n), (float)(a.z * n));
        }
        public static Point3D operator *(float a, Point3D b)
        {
            return new Point3D((a * (b.x)), (a * (b.y)), (a * (b.z)));
        }
        #endregion

        #region 获取中点，获取两点间距离
        /// <summary>
        /// 计算两点的中点坐标
        /// </summary>
        /// <param name="a">点A</param>
        /// <param name="b">点B</param>
        /// <returns>中点坐标</returns>
        public static Point3D CenterPt(Point3D a, Point3D b)
        {
            float x = (a.x + b.x) / 2;
            float y = (a.y + b.y) / 2;
            float z = (a.z + b.z) / 2;

            Point3D pt = new Point3D(x, y, z);
            return pt;
        }

        /// <summary>
        /// 计算两点的距离。
        /// </summary>
        /// <param name="a">点A</param>
        /// <param name="b">点B</param>
        /// <returns>两点间距离</returns>
        public static float Distance(Point3D a, Point3D b)
        {
            return (float)(Math.Sqrt(((b.x - a.x) * (b.x - a.x) + (b.y - a.y) * (b.y - a.y) + (b.z - a.z) * (b.z - a.z))));
        }

        /// <summary>
        /// 计算点与线段的距离。
        /// </summary>
        /// <param name="pt">点P</param>
        /// <param name="Startpt">线段首点Startpt</param>
        /// <param name="Endpt">线段尾点Endpt</param>
        /// <returns>点P到线段PtStart和PtEnd所在直线的距离（非负）</returns>

        public static float Distance(Point3D pt, Point3D Startpt, Point3D Endpt)
        {
            Point3D source = pt;
            Point3D PtStart = Startpt;
            // The first cross product is normal to the plane that holds the point and the line.
            // Crossing it with the direction again gives a vector in that plane perpendicular to
            // the line. The absolute dot product of that unit vector with SourceToStart is the
            // perpendicular distance.
            Vector Direction = new Vector(Startpt, Endpt);// 线段的方向向量
            Vector SourceToStart = new Vector(source, PtStart);// 定义source到start向量
            Vector PerpendicularVec1 = Vector.Cross(SourceToStart, Direction);// 获取垂直于Source和start所在平面的向量
            Vector PerpendicularVec2 = Vector.Cross(PerpendicularVec1, Direction);// 获取在source和start所在平面内垂直于线段的向量

            PerpendicularVec2.Normalize();

            float distance = Math.Abs(Vector.Dot(PerpendicularVec2, SourceToStart));
            return distance;
        }

        //计算空间点在面上的投影点
        //pt：空间点；face1：空间面
        public static Point3D DtoPaceDY(Point3D pt, Face face1)
        {
            // Asks the face for its normal, then uses only its direction on a normalized copy,
            // with the plane taken through Point3DList[0]. The result is pt minus its signed
            // distance to the plane times the unit normal. Example: for the plane z = 2 and pt (1,
            // 1, 5), the signed distance is 3 and the result is (1, 1, 2), whichever way the
            // normal points.
            face1.GetNormalOfFace(ref face1);
            Vector normal = Vector.Copy(face1.Normal);//获取面的法向量
            normal.Normalize();
            Point3D P = face1.Point3DList[0];//获取面上的任意一点
            float D = -Vector.Dot(P, normal);

            return pt - ((Vector.Dot(pt, normal) + D) * normal);
        }
        #endregion

        /// <summary>
        /// 计算两个三维点的坐标是否相等
        /// </summary>
        /// <param name="a">a点</param>
        /// <param name="b">b点</param>
        /// <returns>false相等</returns>
        public static bool operator !=(Point3D a, Point3D b)
        {
            // Counts points less than 0.01 apart as equal, while == uses 0.001, so for points
            // between 0.001 and 0.01 apart both == and != return false. Both operands are
            // dereferenced, so neither may be null; check for null with object.ReferenceEquals.
            if (a.x == b.x && a.y == b.y && a.z == b.z)
                return false;
            else
            {
                if (Point3D.Distance(a, b) < 0.01)
                    return false;
                else
                {
                    return true;
                }
            }
        }

        /// <summary>
        /// Compares componentwise with no tolerance, so this is only a partial order: for (1, 2, 0)
        /// and (2, 1, 0), &gt;= and &lt;= are false in both directions.
        /// </summary>
        public static bool operator >=(Point3D a, Point3D b)
        {
            if (a.x >= b.x && a.y >= b.y && a.z >= b.z)
            {
                return true;
            }
            else
                return false;
        }

        public static bool operator <=(Point3D a, Point3D b)
        {
            if (a.x <= b.x && a.y <= b.y && a.z <= b.z)
            {
                return true;
            }
            else
                return false;
        }

        //覆盖基类的Equale方法
        public override bool Equals(object obj)
        {

            // Defers to BaseObject, not to the coordinate test in ==, so List.Contains, IndexOf
            // and Remove can disagree with ==.
            return base.Equals(obj);
        }
        //当覆盖Equal时也要覆盖GetHashCode，防止Search对象时会执行hash比较方法
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        /// <summary>
        /// An exact match returns early; otherwise points closer than 0.001 are equal. The
        /// tolerance is not transitive: if A and B are 0.0008 apart and B and C are 0.0008 apart, A
        /// and C can be 0.0016 apart and compare unequal.
        /// </summary>
        public static bool operator ==(Point3D a, Point3D b)
        {
            if (a.x == b.x && a.y == b.y && a.z == b.z)
                return true;
            else
            {
                if (Point3D.Distance(a, b) < 0.001)
                    return true;
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// 复制List<Point>
        /// </summary>
        /// <param name="lp">List<Point></param>
        /// <returns>List<Point></returns>
        public static List<Point3D> Copy(List<Point3D> lp)
        {
            // Each entry is a new Point3D, so changing the copies leaves the originals alone.
            List<Point3D> l = new List<Point3D>();
            for (int i = 0; i < lp.Count; i++)
                l.Add(new Point3D(lp[i].x, lp[i].y, lp[i].z));
            return l;
        }
        /// <summary>
        /// 复制点类
        /// </summary>
        /// <param name="p">Point 被复制的点</param>
        /// <returns>Point</returns>
        public static Point3D Copy(Point3D p)
        {
            return new Point3D(p.x, p.y, p.z);
        }
        /// <summary>
        /// 点沿指定方向移动指定距离
        /// </summary>
        /// <param name="p">点</param>
        /// <param name="v">向量</param>
        /// <param name="d">距离</param>
        /// <returns>Point</returns>
        public static Point3D Move(Point3D p, Vector v, float d)
        {
            // Normalizes a copy, so the caller's vector is untouched and the point moves exactly d
            // units along v's direction; a negative d moves it backward.
            v = Vector.Copy(v);
            v.Normalize();
            return new Point3D(p.x + v.x * d, p.y + v.y * d, p.z + v.z * d);
        }
        /// <summary>
        /// 将点集沿某个方向移动
        /// </summary>
        /// <param name="ptList">List<Point3D> 点集</param>
        /// <param name="v">Vector 向量</param>
        public static List<Point3D> Move(List<Point3D> ptList, Vector v)
        {
            // Moves each point by v's own length along v, which translates every point by v. The
            // input list and its points stay unchanged.
            List<Point3D> result = new List<Point3D>();
            for (int i = 0; i < ptList.Count; i++)
            {
                result.Add(Move(ptList[i], v, v.Length()));
            }
            return result;
        }
        /// <summary>
        /// 返回点绕任意轴向旋转后的坐标
        /// </summary>
        /// <param name="angle">旋转角度</param>
        /// <param name="vector">旋转轴</param>
        /// <param name="pt">被旋转的点</param>
        /// <returns>旋转后的点</returns>
        public static Point3D GetRotatedPt(float angle, Vector vector, Point3D pt)
        {
            // Applies the Rodrigues rotation matrix for a unit axis through the origin. The angle
            // is in radians and the turn follows the right-hand rule around the axis. Example:
            // axis (0, 0, 1), angle π/2 and pt (1, 0, 0) give (0, 1, 0) up to float rounding.
            // Rotating about any other center needs a translation before and after.
            float[,] MatrixOfTransbyAxis = new float[3, 3];
            vector = Vector.Copy(vector);
            vector.Normalize();
            float cosA = (float)Math.Cos(angle);
            float sinA = (float)Math.Sin(angle);

            MatrixOfTransbyAxis[0, 0] = cosA + vector.x * vector.x * (1 - cosA);
            MatrixOfTransbyAxis[0, 1] = vector.x * vector.y * (1 - cosA) - vector.z * sinA;
            MatrixOfTransbyAxis[0, 2] = vector.x * vector.z * (1 - cosA) + vector.y * sinA;
            MatrixOfTransbyAxis[1, 0] = vector.x * vector.y * (1 - cosA) + vector.z * sinA;
            MatrixOfTransbyAxis[1, 1] = cosA + vector.y * vector.y * (1 - cosA);
            MatrixOfTransbyAxis[1, 2] = vector.y * vector.z * (1 - cosA) - vector.x * sinA;
            MatrixOfTransbyAxis[2, 0] = vector.x * vector.z * (1 - cosA) - vector.y * sinA;
            MatrixOfTransbyAxis[2, 1] = vector.y * vector.z * (1 - cosA) + vector.x * sinA;
            MatrixOfTransbyAxis[2, 2] = cosA + vector.z * vector.z * (1 - cosA);
            float X = MatrixOfTransbyAxis[0, 0] * pt.x + MatrixOfTransbyAxis[0, 1] * pt.y + MatrixOfTransbyAxis[0, 2] * pt.z;
            float Y = MatrixOfTransbyAxis[1, 0] * pt.x + MatrixOfTransbyAxis[1, 1] * pt.y + MatrixOfTransbyAxis[1, 2] * pt.z;
            float Z = MatrixOfTransbyAxis[2, 0] * pt.x + MatrixOfTransbyAxis[2, 1] * pt.y + MatrixOfTransbyAxis[2, 2] * pt.z;
            return new Point3D(X, Y, Z);
        }

        /// <summary>
        /// 识别两点y,z坐标值是否相等
        /// </summary>
        /// <param name="pt1">Point3D</param>
        /// <param name="pt2">Point3D</param>
        /// <returns>
        /// ture : pt1.y == pt2.y && pt1.z == pt2.z.
        /// false: pt1.y != pt2.y || pt1.z != pt2.z.
        /// </returns>
        public static bool ZYEqualJudge(Point3D pt1, Point3D pt2)
        {
            // Ignores x; y and z must each match within 0.0001.
            if (Math.Abs(pt1.y - pt2.y) < 0.0001 && Math.Abs(pt1.z - pt2.z) < 0.0001)
            {
                return true;
            }
            else
                return false;
        }

        public override string ToString()
        {
            return x.ToString() + "," + y.ToString() + "," + z.ToString();
        }

    }

}
