/*
 * Three result groups, whose names match the three shell enums.
 */
namespace openglFramework
{
    public enum ShellnodeType
    { 
       ShellVectorType,
        ShellStressType,
        ShellStrainType
    }
}
