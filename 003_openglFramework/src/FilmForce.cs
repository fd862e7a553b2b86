/*
 * Holds three in-plane force components, Nx, Ny and Nxy, as doubles, with an indexed view over
 * them and component-wise arithmetic. Every operator builds a new instance and leaves its operands
 * unchanged.
 */
using System;
using Geometry;

namespace openglFramework
{
    [Serializable]
    public class FilmForce
    {
        public double _Nx, _Ny, _Nxy;

        /// <summary>
        /// Index 0 is Nx and 1 is Ny. The getter returns Nxy for any other index, such as 3 or -1,
        /// while the setter ignores indices outside 0 to 2.
        /// </summary>
        public double this[int index]
        {
            get
            {
                if (index == 0)
                    return _Nx;
                else if (index == 1)
                    return _Ny;
                else
                    return _Nxy;
            }
            set
            {
                if (index == 0)
                    _Nx = value;
                else if (index == 1)
                    _Ny = value;
                else if (index == 2)
                    _Nxy = value;
            }
        }
        public FilmForce()
        {
            _Nx = 0; _Ny = 0; _Nxy = 0;
        }
        public FilmForce(double Nx, double Ny, double Nxy)
        {
            _Nx = Nx; _Ny = Ny; _Nxy = Nxy;
        }
        public static FilmForce operator +(FilmForce F1, FilmForce F2)
        {
            FilmForce F = new FilmForce();
            F._Nx = F1._Nx + F2._Nx;
            F._Ny = F1._Ny + F2._Ny;
            F._Nxy = F1._Nxy + F2._Nxy;
            return F;
        }
        public static FilmForce operator -(FilmForce F1, FilmForce F2)
        {
            FilmForce F = new FilmForce();
            F._Nx = F1._Nx - F2._Nx;
            F._Ny = F1._Ny - F2._Ny;
            F._Nxy = F1._Nxy - F2._Nxy;
            return F;
        }
        /// <summary>
        /// Only scalar-on-the-left is defined, so 2 * F compiles but F * 2 does not; (1,2,3) scaled
        /// by 2 gives (2,4,6).
        /// </summary>
        public static FilmForce operator *(double a, FilmForce F1)
        {
            FilmForce F = new FilmForce();
            F._Nx = a * F1._Nx;
            F._Ny = a * F1._Ny;
            F._Nxy = a * F1._Nxy;
            return F;
        }
        /// <summary>
        /// Division by zero follows double rules and yields infinities or NaN instead of throwing;
        /// (2,4,6)/2 gives (1,2,3).
        /// </summary>
        public static FilmForce operator /(FilmForce F1, double a)
        {
            FilmForce F = new FilmForce();
            F._Nx = F1._Nx / a;
            F._Ny = F1._Ny / a;
            F._Nxy = F1._Nxy / a;
            return F;
        }
        public static FilmForce operator -(FilmForce F1)
        {
            FilmForce F = new FilmForce();
            F._Nx = -F1._Nx;
            F._Ny = -F1._Ny;
            F._Nxy = -F1._Nxy;
            return F;
        }
    }
}
