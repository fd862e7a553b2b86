using System;

namespace Geometry
{
    /// <summary>
    /// 分数（约分后的分子、分母）。
    /// </summary>
    public class Fraction
    {
        long num;
        long den = 1;

        /// <summary>
        /// 由 "3"、"-1.5"、"2/3" 形式的文本构造。
        /// </summary>
        public Fraction(string s)
        {
            string[] parts = s.Trim().Split('/');
            decimal d = decimal.Parse(parts[0]);
            long scale = 1;
            while (d != decimal.Truncate(d)) { d *= 10; scale *= 10; }
            num = (long)d;
            den = scale * (parts.Length > 1 ? long.Parse(parts[1]) : 1);
            Reduce();
        }

        Fraction(long num, long den)
        {
            this.num = num;
            this.den = den;
            Reduce();
        }

        void Reduce()
        {
            if (den == 0) throw new DivideByZeroException();
            long a = Math.Abs(num), b = Math.Abs(den);
            while (b != 0) { long t = a % b; a = b; b = t; }
            if (den < 0) a = -a;
            num /= a; den /= a;
        }

        public double ToDouble()
        {
            return (double)num / den;
        }

        public static Fraction operator -(Fraction a, Fraction b)
        {
            return new Fraction(a.num * b.den - b.num * a.den, a.den * b.den);
        }

        public static Fraction operator *(Fraction a, Fraction b)
        {
            return new Fraction(a.num * b.num, a.den * b.den);
        }

        public static Fraction operator /(Fraction a, Fraction b)
        {
            return new Fraction(a.num * b.den, a.den * b.num);
        }

        public static bool operator ==(Fraction a, int b)
        {
            return a.num == b * a.den;
        }

        public static bool operator !=(Fraction a, int b)
        {
            return !(a == b);
        }

        public override bool Equals(object obj)
        {
            Fraction f = obj as Fraction;
            return f != null && f.num == num && f.den == den;
        }

        public override int GetHashCode()
        {
            return num.GetHashCode() ^ den.GetHashCode();
        }

        public override string ToString()
        {
            return den == 1 ? num.ToString() : num + "/" + den;
        }
    }

    /// <summary>
    /// 分数矩阵，用于求阶梯形与简化阶梯形。
    /// </summary>
    public class Matrix
    {
        Fraction[,] m;

        public Matrix(int rows, int cols)
        {
            m = new Fraction[rows, cols];
            for (int r = 0; r < rows; r++)
                for (int c = 0; c < cols; c++)
                    m[r, c] = new Fraction("0");
        }

        public int Rows { get { return m.GetLength(0); } }
        public int Cols { get { return m.GetLength(1); } }

        public Fraction this[int r, int c]
        {
            get { return m[r, c]; }
            set { m[r, c] = value; }
        }

        /// <summary>
        /// 行阶梯形（高斯消元，主元化为 1），不改变本矩阵。
        /// </summary>
        public Matrix EchelonForm()
        {
            return Eliminate(false);
        }

        /// <summary>
        /// 简化行阶梯形（高斯-若尔当消元），不改变本矩阵。
        /// </summary>
        public Matrix ReducedEchelonForm()
        {
            return Eliminate(true);
        }

        Matrix Eliminate(bool reduced)
        {
            Matrix e = new Matrix(Rows, Cols);
            Array.Copy(m, e.m, m.Length);
            int row = 0;
            for (int col = 0; col < Cols && row < Rows; col++)
            {
                int p = row;
                while (p < Rows && e[p, col] == 0) p++;
                if (p == Rows) continue;
                for (int c = 0; c < Cols; c++)
                {
                    Fraction t = e[row, c]; e[row, c] = e[p, c]; e[p, c] = t;
                }
                Fraction pivot = e[row, col];
                for (int c = 0; c < Cols; c++)
                    e[row, c] = e[row, c] / pivot;
                for (int r = reduced ? 0 : row + 1; r < Rows; r++)
                {
                    if (r == row || e[r, col] == 0) continue;
                    Fraction f = e[r, col];
                    for (int c = 0; c < Cols; c++)
                        e[r, c] = e[r, c] - f * e[row, c];
                }
                row++;
            }
            return e;
        }
    }
}
