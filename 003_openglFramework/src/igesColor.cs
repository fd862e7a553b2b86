/*
 * Writes an IGES color definition entity, type 314, as a two-line directory entry and one
 * parameter line giving RGB as percentages. entCount and rowCount are passed by reference and
 * advanced, so consecutive entities get consecutive numbers.
 */
using System.IO;
using System.Drawing;
namespace openglFramework
{
    public class igesColor:igesEntity
    {
        private Color color;
        public igesColor(Color color)
            : base(0)
        {
            this.color = color;
        }

        public override void WriteDataEntry(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.WriteLine("     314{0,8}       0       1       0       0       0       000000200D{1,7}", entCount++, rowCount++);
            tw.WriteLine("     314       0{0,8}       1       0                               0D{1,7}", colorID, rowCount++);
        }

        public override void WriteParameterData(TextWriter tw, ref int entCount, ref int rowCount)
        {
            tw.Write("314,");
            // Maps the 0–255 channel to a 0–100 percentage; 255 gives 100.000 and 128 gives
            // 50.196.
            float R = 100 * color.R / 255f;
            float G = 100 * color.G / 255f;
            float B = 100 * color.B / 255f;
            string output = R.ToString("f3") + "," + G.ToString("f3") + "," + B.ToString("f3") + ";";
            tw.Write("{0,-60}", output);
            tw.WriteLine("{0,8}P{1,7}", entCount++ * 2 + 1, rowCount++);
        }
    }
}
