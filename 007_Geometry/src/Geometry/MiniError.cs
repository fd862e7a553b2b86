namespace Geometry
{
    class MiniError
    {
        /// <summary>
        /// Values below this, negatives included, are set to 0.
        /// </summary>
        private const float _mini = 0.000001f;

        public static void ErrorAdjust(ref float f)
        {
            if (f < _mini)
                f = 0;
        }
    }
}
