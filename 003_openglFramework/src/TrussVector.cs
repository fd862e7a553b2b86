/*
 * Holds force, stress and strain as one three-component value that can be read or written by
 * position and combined with vector-style arithmetic. Each operator builds a new instance and
 * leaves its operands unchanged, and the product of two instances is a dot product that returns a
 * double.
 */
using System;

namespace openglFramework
{
    [Serializable]
    public class TrussVector
    {
        public double Force;
        public double Stress;
        public double Strain;

        /// <summary>
        /// Starts all three components at zero, the identity value for the addition operator.
        /// </summary>
        public TrussVector()
        {
            this.Force = 0;
            this.Stress = 0;
            this.Strain = 0;
        }

        public TrussVector(double _Force, double _Stress, double _Strain)
        {
            this.Force = _Force;
            this.Stress = _Stress;
            this.Strain = _Strain;
        }

        /// <summary>
        /// Index 0 maps to Force and 1 to Stress; any other index, including negative or large
        /// values, falls through to Strain rather than throwing.
        /// </summary>
        public double this[int index]
        {
            get
            {
                if (index == 0)
                {
                    return this.Force;
                }
                else if (index == 1)
                {
                    return this.Stress;
                }
                else
                {
                    return this.Strain;
                }
            }
            set
            {
                if (index == 0)
                {
                    this.Force = value;
                }
                else if (index == 1)
                {
                    this.Stress = value;
                }
                else
                {
                    this.Strain = value;
                }
            }
        }

        public static TrussVector operator +(TrussVector t1, TrussVector t2)
        {
            TrussVector temp = new TrussVector();
            temp.Force = t1.Force + t2.Force;
            temp.Strain = t1.Strain + t2.Strain;
            temp.Stress = t1.Stress + t2.Stress;
            return temp;
        }

        public static TrussVector operator -(TrussVector t1, TrussVector t2)
        {
            TrussVector temp = new TrussVector();
            temp.Force = t1.Force - t2.Force;
            temp.Strain = t1.Strain - t2.Strain;
            temp.Stress = t1.Stress - t2.Stress;
            return temp;
        }

        /// <summary>
        /// Flips the sign of every component, so a - b gives the same result as a + (-b).
        /// </summary>
        public static TrussVector operator -(TrussVector v)
        {
            TrussVector temp = new TrussVector();
            temp.Force = -v.Force;
            temp.Strain = -v.Strain;
            temp.Stress = -v.Stress;
            return temp;
        }

        /// <summary>
        /// The float factor is widened to double before multiplying, so 0.5f times (Force 2, Stress
        /// 4, Strain 6) gives (1, 2, 3).
        /// </summary>
        public static TrussVector operator *(float a, TrussVector v)
        {
            TrussVector temp = new TrussVector();
            temp.Force = (double)a * v.Force;
            temp.Strain = (double)a * v.Strain;
            temp.Stress = (double)a * v.Stress;
            return temp;
        }

        /// <summary>
        /// Scales each component by the integer factor, so 3 times (1, 2, 3) gives (3, 6, 9).
        /// </summary>
        public static TrussVector operator *(int n, TrussVector t)
        {
            return new TrussVector(n * t.Force, n * t.Stress, n * t.Strain);
        }

        /// <summary>
        /// Sums the products of matching components, so (1, 2, 3) times (4, 5, 6) gives 4 + 10 + 18
        /// = 32.
        /// </summary>
        public static double operator *(TrussVector s, TrussVector v)
        {
            return s.Force * v.Force + s.Stress * v.Stress + s.Strain * v.Strain;
        }

    }
}
