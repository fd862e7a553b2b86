using System.IO;

namespace openglFramework
{
    /// <summary>
    /// IGES line (entity 110) between two points, written like the other iges entities: two
    /// directory lines and one parameter line.
    /// </summary>
    public class igesLine : igesEntity
    {
        private float[] v1, v2;

        public igesLine(float[] v1, float[] v2, int colorID) : base(colorID)
        {
            this.v1 = v1;
            this.v2 = v2;
        }

        public override void WriteDataEntry(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.WriteLine("     110{0,8}       0       1       0       0       0       000000000D{1,7}", entCount++, rowCount++);
            tw.WriteLine("     110       1{0,8}       1       0                               0D{1,7}", colorID, rowCount++);
        }

        /// <summary>A line that only bounds another entity (status 01).</summary>
        public override void WriteDataEntryPhysicallyDependent(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.WriteLine("     110{0,8}       0       1       0       0       0       000010000D{1,7}", entCount++, rowCount++);
            tw.WriteLine("     110       1{0,8}       1       0                               0D{1,7}", colorID, rowCount++);
        }

        public override void WriteParameterData(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.Write("{0,-64}", "110," + v1[0].ToString("f3") + "," + v1[1].ToString("f3") + "," + v1[2].ToString("f3") + ","
                + v2[0].ToString("f3") + "," + v2[1].ToString("f3") + "," + v2[2].ToString("f3") + ";");
            tw.WriteLine("{0,8}P{1,7}", entCount++ * 2 + 1, rowCount++);
        }
    }

    /// <summary>
    /// IGES point (entity 116).
    /// </summary>
    public class igesPoint : igesEntity
    {
        private float[] v;

        public igesPoint(float[] v, int colorID) : base(colorID)
        {
            this.v = v;
        }

        public override void WriteDataEntry(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.WriteLine("     116{0,8}       0       1       0       0       0       000000000D{1,7}", entCount++, rowCount++);
            tw.WriteLine("     116       1{0,8}       1       0                               0D{1,7}", colorID, rowCount++);
        }

        public override void WriteDataEntryPhysicallyDependent(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.WriteLine("     116{0,8}       0       1       0       0       0       000010000D{1,7}", entCount++, rowCount++);
            tw.WriteLine("     116       1{0,8}       1       0                               0D{1,7}", colorID, rowCount++);
        }

        public override void WriteParameterData(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.Write("{0,-64}", "116," + v[0].ToString("f3") + "," + v[1].ToString("f3") + "," + v[2].ToString("f3") + ",0;");
            tw.WriteLine("{0,8}P{1,7}", entCount++ * 2 + 1, rowCount++);
        }
    }
}
