/*
 * Three film force components, with values 0 to 2 in declared order.
 */
namespace openglFramework
{
    public enum FilmForceType
    {
        Nx,
        Ny,
        Nxy
    }
}
