namespace Geometry
{
    class MiniError
    {
        /// <summary>
        /// Values within this of zero, on either side, are set to 0.
        /// </summary>
        private const float _mini = 0.000001f;

        public static void ErrorAdjust(ref float f)
        {
            if (System.Math.Abs(f) < _mini)
                f = 0;
        }
    }
}
