/*
 * Writes an IGES ruled surface (type 118) that spans two child entities. All writers share
 * entCount and rowCount by ref, and each child is written before the surface, so the children get
 * lower entity indices. The directory pass and the parameter pass must start from the same
 * entCount for the pointers to match.
 */
using System.IO;

namespace openglFramework
{
    public class igesEntity
    {
        protected int colorID;

        public igesEntity(int colorID)
        {
            this.colorID = colorID;
        }

        /// <summary>
        /// The base writers emit nothing unless a subclass overrides them.
        /// </summary>
        public virtual void WriteDataEntry(TextWriter tw, ref int entCount, ref int rowCount) { }
        public virtual void WriteDataEntryPhysicallyDependent(TextWriter tw, ref int entCount, ref int rowCount) { }
        public virtual void WriteParameterData(TextWriter tw, ref int entCount, ref int rowCount) { }
    }

    public class igesRuledSurface : igesEntity
    {
        private igesEntity first;
        private igesEntity second;

        public igesRuledSurface(int colorID)
            : base(colorID)
        {

        }

        #region SetEdge
        public void SetFirstEdge(float[] v1, float[] v2)
        {
            // Child entities are given color 0, not the surface's color.
            first = new igesLine(v1, v2, 0);
        }
        public void SetFirstPoint(float[] v1)
        {
            first = new igesPoint(v1, 0);
        }

        public void SetSecondEdge(float[] v1, float[] v2)
        {
            second = new igesLine(v1, v2, 0);
        }
        #endregion

        public override void WriteDataEntry(TextWriter tw, ref int entCount, ref int rowCount)
        {
            // Both edges must be set before this is called.
            first.WriteDataEntryPhysicallyDependent(tw, ref entCount, ref rowCount);

            second.WriteDataEntryPhysicallyDependent(tw, ref entCount, ref rowCount);

            tw.WriteLine("     118{0,8}       0       1       0       0       0       000000000D{1,7}",
                entCount++, rowCount++);

            tw.WriteLine("     118       1{0,8}       1       0                   Ruled       0D{1,7}",
                colorID, rowCount++);
        }

        public override void WriteParameterData(TextWriter tw, ref int entCount, ref int rowCount)
        {
            int sratingIndex = entCount;
            first.WriteParameterData(tw, ref entCount, ref rowCount);

            int endingIndex = entCount;
            second.WriteParameterData(tw, ref entCount, ref rowCount);

            tw.Write("118,");
            string comments = (sratingIndex * 2 + 1) + "," + (endingIndex * 2 + 1) + ",0,0;";
            tw.Write("{0,-60}", comments);

            tw.WriteLine("{0,8}P{1,7}", entCount++ * 2 + 1, rowCount++);
        }
    }
}
