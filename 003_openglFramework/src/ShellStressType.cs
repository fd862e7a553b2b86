/*
 * Eight shell stress components, valued 0 through 7 by position.
 */
namespace openglFramework
{
    public enum ShellStressType
    { 
        Stress11,
        Strees22,
        Shear1212,
        Curvature11,
        Curvature22,
        Curvature1212,
        Shear13,
        Shear23
    }
}
