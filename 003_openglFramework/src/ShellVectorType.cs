/*
 * Six shell vector components, Px to Mz, valued 0 through 5.
 */
namespace openglFramework
{
    // 板单元方向以及力
    public enum ShellVectorType
    {
        Px,
        Py,
        Pz,
        Mx,
        My,
        Mz

    }
}
