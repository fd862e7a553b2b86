using System;

namespace Geometry
{
    /// <summary>
    /// 数学工具：角度与弧度换算、取值范围限制、浮点数相等判断。
    /// </summary>
    public static class MU
    {
        public static float degToRad(float deg)
        {
            return (float)(deg * Math.PI / 180.0);
        }

        public static float radToDeg(float rad)
        {
            return (float)(rad * 180.0 / Math.PI);
        }

        public static void limitRange(float min, ref float value, float max)
        {
            if (value < min) value = min;
            else if (value > max) value = max;
        }

        public static bool floatEqualityTest(float a, float b)
        {
            return Math.Abs(a - b) < 1e-6f;
        }
    }
}
