namespace openglFramework
{
    /// <summary>
    /// 应力类型的显示
    /// </summary>
    public enum StressType
    {
        /// <summary>
        /// x轴的应力
        /// </summary>
        X_STRESS,
        /// <summary>
        /// y轴的应力
        /// </summary>
        Y_STRESS,
        /// <summary>
        /// z轴的应力
        /// </summary>
        Z_STRESS,
        /// <summary>
        /// xy平面上的剪应力
        /// </summary>
        XY_SHEAR,
        /// <summary>
        /// yz平面的剪应力
        /// </summary>
        YZ_SHEAR,
        /// <summary>
        /// xz平面的剪应力
        /// </summary>
        XZ_SHEAR,
        /// <summary>
        /// Values are implicit and follow declaration order, so AVER_NORMAL_STRESS is 6 and
        /// GENER_SHEAR_STRESS is 7. The principal stresses are 8 to 10, and inserting here shifts
        /// them.
        /// </summary>
        AVER_NORMAL_STRESS,
        GENER_SHEAR_STRESS,

        /// <summary>
        /// 第一主应力
        /// </summary>
        PRIN_1_ST,
        /// <summary>
        /// 第二主应力
        /// </summary>
        PRIN_2_ST,
        /// <summary>
        /// 第三主应力
        /// </summary>
        PRIN_3_ST,
        /// <summary>
        /// 位移云图：the caller draws displacement by its own path; the library has no stress
        /// column for it, so its lookups fall to their default branch.
        /// </summary>
        DISPLACEMENT,
        /// <summary>
        /// 安全系数：chosen in the caller's list; no stress column either.
        /// </summary>
        SAFETY_FACTOR
    }
}
