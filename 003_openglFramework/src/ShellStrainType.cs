/*
 * Eight shell strain components, valued 0 through 7 by position.
 */
namespace openglFramework
{
    public enum ShellStrainType
    { 
        Strain11,
        Strain22,
        Shear12,
        Curvature11,
        Curvature22,
        Curvature1212,
        Shear13,
        Shear23
    }
}
