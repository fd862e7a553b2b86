/*
 * Two shell kinds numbered from 1, so default 0 names neither.
 */
namespace openglFramework
{
    public enum SHELLTPE
    {
        THERE = 1,
        FOUR = 2
    }
}
