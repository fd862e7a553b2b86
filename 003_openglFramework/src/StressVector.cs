using System;

namespace openglFramework
{
    /// <summary>
    /// A solid stress state: the six components, the mean normal stress p, the generalised
    /// (von Mises) shear stress q and the three principal stresses. The indexer follows the
    /// order of StressType.
    /// </summary>
    [Serializable]
    public class StressVector
    {
        public double Sgmx, Sgmy, Sgmz, Txy, Tyz, Tzx, p, q;
        public double Principal_1st, Principal_2nd, Principal_3rd;

        public StressVector() { }

        /// <summary>
        /// Components, p and q as given. The principal stresses are the normal components in
        /// descending order, which is exact when the components are given in the principal frame
        /// (and keeps ±1e10 start values for the extremes).
        /// </summary>
        public StressVector(double sgmx, double sgmy, double sgmz, double txy, double tyz, double tzx, double p, double q)
        {
            Sgmx = sgmx; Sgmy = sgmy; Sgmz = sgmz; Txy = txy; Tyz = tyz; Tzx = tzx; this.p = p; this.q = q;
            double[] s = { sgmx, sgmy, sgmz };
            Array.Sort(s);
            Principal_1st = s[2]; Principal_2nd = s[1]; Principal_3rd = s[0];
        }

        /// <summary>
        /// Sets the components and works out p, q and the principal stresses (the roots of the
        /// stress invariants' cubic, by the trigonometric solution), largest first.
        /// </summary>
        public void GetMainStress(double sx, double sy, double sz, double txy, double tyz, double tzx)
        {
            Sgmx = sx; Sgmy = sy; Sgmz = sz; Txy = txy; Tyz = tyz; Tzx = tzx;
            p = (sx + sy + sz) / 3.0;
            double dx = sx - p, dy = sy - p, dz = sz - p;
            double J2 = (dx * dx + dy * dy + dz * dz) / 2.0 + txy * txy + tyz * tyz + tzx * tzx;
            double J3 = dx * dy * dz + 2 * txy * tyz * tzx - dx * tyz * tyz - dy * tzx * tzx - dz * txy * txy;
            q = Math.Sqrt(3.0 * J2);
            if (J2 < 1e-30)
            {
                Principal_1st = Principal_2nd = Principal_3rd = p;
                return;
            }
            double r = Math.Sqrt(J2 / 3.0);
            double c = J3 / (2.0 * r * r * r);
            double theta = Math.Acos(Math.Max(-1.0, Math.Min(1.0, c))) / 3.0;
            Principal_1st = p + 2 * r * Math.Cos(theta);
            Principal_3rd = p + 2 * r * Math.Cos(theta + 2 * Math.PI / 3);
            Principal_2nd = 3 * p - Principal_1st - Principal_3rd;
        }

        public double this[int index]
        {
            get
            {
                switch (index)
                {
                    case 0: return Sgmx;
                    case 1: return Sgmy;
                    case 2: return Sgmz;
                    case 3: return Txy;
                    case 4: return Tyz;
                    case 5: return Tzx;
                    case 6: return p;
                    case 7: return q;
                    case 8: return Principal_1st;
                    case 9: return Principal_2nd;
                    default: return Principal_3rd;
                }
            }
        }

        static StressVector Map(StressVector a, StressVector b, Func<double, double, double> f)
        {
            StressVector r = new StressVector();
            r.Sgmx = f(a.Sgmx, b.Sgmx); r.Sgmy = f(a.Sgmy, b.Sgmy); r.Sgmz = f(a.Sgmz, b.Sgmz);
            r.Txy = f(a.Txy, b.Txy); r.Tyz = f(a.Tyz, b.Tyz); r.Tzx = f(a.Tzx, b.Tzx);
            r.p = f(a.p, b.p); r.q = f(a.q, b.q);
            r.Principal_1st = f(a.Principal_1st, b.Principal_1st);
            r.Principal_2nd = f(a.Principal_2nd, b.Principal_2nd);
            r.Principal_3rd = f(a.Principal_3rd, b.Principal_3rd);
            return r;
        }

        public static StressVector operator +(StressVector a, StressVector b) { return Map(a, b, (x, y) => x + y); }
        public static StressVector operator -(StressVector a, StressVector b) { return Map(a, b, (x, y) => x - y); }
        public static StressVector operator *(float k, StressVector a) { return Map(a, a, (x, y) => k * x); }
    }

    /// <summary>
    /// Shell stress resultants, in the order of ShellStressType.
    /// </summary>
    [Serializable]
    public class ShellStress
    {
        public double Stress11, Strees22, Shear1212, Curvature11, Curvature22, Curvature1212, Shear13, Shear23;

        public ShellStress() { }

        public ShellStress(double stress11, double strees22, double shear1212, double curvature11, double curvature22, double curvature1212, double shear13, double shear23)
        {
            Stress11 = stress11; Strees22 = strees22; Shear1212 = shear1212; Curvature11 = curvature11;
            Curvature22 = curvature22; Curvature1212 = curvature1212; Shear13 = shear13; Shear23 = shear23;
        }

        public double this[int index]
        {
            get
            {
                double[] v = { Stress11, Strees22, Shear1212, Curvature11, Curvature22, Curvature1212, Shear13, Shear23 };
                return v[Math.Max(0, Math.Min(7, index))];
            }
        }

        static ShellStress Map(ShellStress a, ShellStress b, Func<double, double, double> f)
        {
            return new ShellStress(f(a.Stress11, b.Stress11), f(a.Strees22, b.Strees22), f(a.Shear1212, b.Shear1212), f(a.Curvature11, b.Curvature11),
                f(a.Curvature22, b.Curvature22), f(a.Curvature1212, b.Curvature1212), f(a.Shear13, b.Shear13), f(a.Shear23, b.Shear23));
        }

        public static ShellStress operator +(ShellStress a, ShellStress b) { return Map(a, b, (x, y) => x + y); }
        public static ShellStress operator -(ShellStress a, ShellStress b) { return Map(a, b, (x, y) => x - y); }
        public static ShellStress operator /(ShellStress a, double k) { return Map(a, a, (x, y) => x / k); }
    }

    /// <summary>
    /// Shell strains and curvatures, in the order of ShellStrainType.
    /// </summary>
    [Serializable]
    public class ShellStrain
    {
        public double Strain11, Strain22, Shear12, Curvature11, Curvature22, Curvature1212, Shear13, Shear23;

        public ShellStrain() { }

        public ShellStrain(double strain11, double strain22, double shear12, double curvature11, double curvature22, double curvature1212, double shear13, double shear23)
        {
            Strain11 = strain11; Strain22 = strain22; Shear12 = shear12; Curvature11 = curvature11;
            Curvature22 = curvature22; Curvature1212 = curvature1212; Shear13 = shear13; Shear23 = shear23;
        }

        public double this[int index]
        {
            get
            {
                double[] v = { Strain11, Strain22, Shear12, Curvature11, Curvature22, Curvature1212, Shear13, Shear23 };
                return v[Math.Max(0, Math.Min(7, index))];
            }
        }

        static ShellStrain Map(ShellStrain a, ShellStrain b, Func<double, double, double> f)
        {
            return new ShellStrain(f(a.Strain11, b.Strain11), f(a.Strain22, b.Strain22), f(a.Shear12, b.Shear12), f(a.Curvature11, b.Curvature11),
                f(a.Curvature22, b.Curvature22), f(a.Curvature1212, b.Curvature1212), f(a.Shear13, b.Shear13), f(a.Shear23, b.Shear23));
        }

        public static ShellStrain operator +(ShellStrain a, ShellStrain b) { return Map(a, b, (x, y) => x + y); }
        public static ShellStrain operator -(ShellStrain a, ShellStrain b) { return Map(a, b, (x, y) => x - y); }
        public static ShellStrain operator /(ShellStrain a, double k) { return Map(a, a, (x, y) => x / k); }
    }
}
