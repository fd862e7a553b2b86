namespace Geometry
{
    internal class MiniError
    {
        private const float _mini = 0.000001f;

        /// <summary>
        /// 微调参数，起到辅助对齐的效果
        /// </summary>
        /// <param name="f"></param>
        public static void ErrorAdjust(ref float f)
        {
            // Every value within the threshold of zero becomes 0, on either side of zero.
            if (System.Math.Abs(f) < _mini)
                f = 0;
        }
    }
}
