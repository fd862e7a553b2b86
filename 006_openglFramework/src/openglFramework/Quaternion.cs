using System;
using Geometry;

namespace openglFramework
{
    /// <summary>
    /// A rotation stored as a quaternion, with w as the scalar part.
    /// </summary>
    public class Quaternion
    {
        float w;
        float x;
        float y;
        float z;

        public Quaternion(float x, float y, float z, float w)
        {
            this.x = x;
            this.y = y;
            this.z = z;
            this.w = w;
        }

        /// <summary>
        /// The angle is in radians, and a zero axis yields the identity rotation. For example, axis
        /// (0,0,1) with angle π gives w about 0 and z = 1.
        /// </summary>
        public void AxisToQuat(Vector v, float angle)
        {
            if (v.IsZero())
                Identity();
            else
            {
                double newAngle = angle / 2;

                w = (float)Math.Cos(newAngle);

                double sinAngle = Math.Sin(newAngle) / Math.Sqrt(v.x * v.x + v.y * v.y + v.z * v.z);
                x = (float)(v.x * sinAngle);
                y = (float)(v.y * sinAngle);
                z = (float)(v.z * sinAngle);

                Normalize();
            }
        }

        public void GetAxisAngle(ref Vector v, ref float angle)
        {
            // this is where 'true' polarity holds, and six problems are addressed:
            // Euler, repeatability, gimbal lock, commutativity, elegance, and hyper-complexity.

            // while theoretically correct, certain quaternions can cause errors in the angle/axis code,
            // so these errors must be caught:

            double tempAngle = Math.Acos(w);	// this gets 1/2 the angle embedded in a quaternion
            // scale equals the sine of the half angle, so it is near zero only for a near-zero
            // rotation, where the axis is undefined.
            double scale = (float)Math.Sqrt(x * x + y * y + z * z);

            // check for the bad condition, and set the axis to watever you want (it shouldn't matter)
            // Remember that when the angle is 0, the axis is undefined
            if (MU.floatEqualityTest(0, (float)scale))
            {
                angle = 0.0f;
                v.x = 0.0f;
                v.y = 0.0f;
                v.z = 1.0f;
            }
            else
            {
                // For example, w = 0 and z = 1 give an angle of π about (0,0,1).
                angle = (float)(tempAngle * 2); // need the deal with the 1/2 thing

                v.x = (float)(x / scale);
                v.y = (float)(y / scale);
                v.z = (float)(z / scale);
                v.Normalize();
            }
        }

        public void Identity()
        {
            this.x = 0;
            this.y = 0;
            this.z = 0;
            this.w = 1;
        }

        private double Norm()
        {
            double mag = Math.Sqrt(x * x + y * y + z * z + w * w);
            return mag;
        }

        public void Normalize()
        {
            double mag = Norm();

            x = (float)(x / mag);
            y = (float)(y / mag);
            z = (float)(z / mag);
            w = (float)(w / mag);

            // Make sure w is between -1.0f and 1.0f
            MU.limitRange(-1.0f, ref w, 1.0f);
            // Clamping keeps the Acos in GetAxisAngle inside its domain after rounding.
            MU.limitRange(-1.0f, ref x, 1.0f);
            MU.limitRange(-1.0f, ref y, 1.0f);
            MU.limitRange(-1.0f, ref z, 1.0f);
        }

        public static Quaternion operator *(Quaternion a, Quaternion b)
        {
            // Computes the Hamilton product b·a, so the result rotates by a first and then by b.
            // It is not normalised.
            float rw = (float)(b.w * a.w - b.x * a.x - b.y * a.y -
                     b.z * a.z);
            float rx = (float)(b.w * a.x + b.x * a.w + b.y * a.z -
                     b.z * a.y);
            float ry = (float)(b.w * a.y + b.y * a.w + b.z * a.x -
                     b.x * a.z);
            float rz = (float)(b.w * a.z + b.z * a.w + b.x * a.y -
                     b.y * a.x);
            Quaternion result = new Quaternion(rx, ry, rz, rw);
            return result;

        }
    }
}
