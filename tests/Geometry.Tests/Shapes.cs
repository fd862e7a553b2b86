using System.Collections.Generic;
using Geometry;

// The test classes run one after another, as in the other test projects: run side by side under
// Mono, the test host crashed now and then with a SIGSEGV in native code.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace Geometry.Tests
{
    static class Shapes
    {
        public static Point3D P(float x, float y, float z = 0) { return new Point3D(x, y, z); }

        /// <summary>Closed polygon face through the given (x, y) corners at height z.</summary>
        public static Face Polygon(float z, params float[] xy)
        {
            List<Point3D> pts = new List<Point3D>();
            for (int i = 0; i < xy.Length; i += 2)
                pts.Add(P(xy[i], xy[i + 1], z));
            return new Face(pts);
        }

        public static Face Square(float x0, float y0, float size)
        {
            return Polygon(0, x0, y0, x0 + size, y0, x0 + size, y0 + size, x0, y0 + size);
        }
    }
}
