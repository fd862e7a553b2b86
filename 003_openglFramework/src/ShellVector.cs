/*
 * Serializable six-component vector holding three concentrated forces and three moments. It
 * supports componentwise addition and subtraction, division by a scalar, and scalar-on-the-left
 * multiplication. Each operator builds a new instance and leaves its operands unchanged. The
 * indexer maps 0 to 5 onto Px, Py, Pz, Mx, My, Mz. Every other index, negative or larger than 5,
 * reads or writes Mz instead of failing.
 */
using System;

namespace openglFramework
{
	/// <summary>
	/// 值向量
	/// </summary>
    [Serializable]
    public class ShellVector
    {
        /// <summary>
        /// The indexer and operators use these backing fields directly rather than going through
        /// the properties.
        /// </summary>
        private double _Px;
        /// <summary>
        /// 表示x方向集中力
        /// </summary>
        public double Px
        {
            get { return _Px; }
            set { _Px = value; }
        }
        private double _Py;
        /// <summary>
        /// 表示y方向集中力
        /// </summary>
        public double Py
        {
            get { return _Py; }
            set { _Py = value; }
        }
        private double _Pz;
        /// <summary>
        /// 表示z方向集中力
        /// </summary>
        public double Pz
        {
            get { return _Pz; }
            set { _Pz = value; }
        }
        private double _Mx;
        /// <summary>
        /// 表示x方向集中力矩
        /// </summary>
        public double Mx
        {
            get { return _Mx; }
            set { _Mx = value; }
        }
        private double _My;
        /// <summary>
        /// 表示y方向集中力矩
        /// </summary>
        public double My
        {
            get { return _My; }
            set { _My = value; }
        }
        private double _Mz;
        /// <summary>
        /// 表示z方向集中力矩
        /// </summary>
        public double Mz
        {
            get { return _Mz; }
            set { _Mz = value; }
        }

        /// <summary>
        /// 通过索引存取地结数据。
        /// 索引为[0,1,2,3,4,5]对应系列属性[Px,Py,Pz,Mx,My,Mz]
        /// </summary>
        public double this[int index]
        {
            get
            {
                // Example: this[2] returns _Pz. Both this[6] and this[-1] fall through to the
                // final else and return _Mz without throwing.
                if (index == 0)
                    return _Px;
                else if (index == 1)
                    return _Py;
                else if (index == 2)
                    return _Pz;
                else if (index == 3)
                    return _Mx;
                else if (index == 4)
                    return _My;
                else
                    return _Mz;
            }
            set
            {
                // The setter has the same fall-through, so this[9] = 1.0 overwrites _Mz.
                if (index == 0)
                    _Px = value;
                else if (index == 1)
                    _Py = value;
                else if (index == 2)
                    _Pz = value;
                else if (index == 3)
                    _Mx = value;
                else if (index == 4)
                    _My = value;
                else
                    _Mz = value;
            }
        }

        /// <summary>
        /// 值向量
        /// </summary>
        public ShellVector()
        {
            // Doubles already default to 0, so these assignments only make the zero vector
            // explicit.
            _Px = 0;
            _Py = 0;
            _Pz = 0;
            _Mx = 0;
            _My = 0;
            _Mz = 0;
        }

        /// <summary>
        /// 用指定值得到值向量
        /// </summary>
        /// <param name="_Px"></param>
        /// <param name="_Py"></param>
        /// <param name="_Pz"></param>
        /// <param name="_Mx"></param>
        /// <param name="_My"></param>
        /// <param name="_Mz"></param>
        public ShellVector(double _Px, double _Py, double _Pz, double _Mx, double _My, double _Mz)
        {
            // The parameters share the field names, so "this." is required here. Without it, each
            // line would assign the parameter to itself and leave the field at 0.
            this._Px = _Px;
            this._Py = _Py;
            this._Pz = _Pz;
            this._Mx = _Mx;
            this._My = _My;
            this._Mz = _Mz;
        }

        /// <summary>
        /// 值向量减法
        /// </summary>
        public static ShellVector operator -(ShellVector S1, ShellVector S2)
        {
            // A null operand throws NullReferenceException on the first field access.
            ShellVector T = new ShellVector();
            T._Mx = S1._Mx - S2._Mx;
            T._My = S1._My - S2._My;
            T._Mz = S1._Mz - S2._Mz;
            T._Px = S1._Px - S2._Px;
            T._Py = S1._Py - S2._Py;
            T._Pz = S1._Pz - S2._Pz;
            return T;
        }

        /// <summary>
        /// 值向量加法
        /// </summary>
        public static ShellVector operator +(ShellVector S1, ShellVector S2)
        {
            // Example: (1,0,0,0,0,2) + (3,0,0,0,0,-2) gives (4,0,0,0,0,0).
            ShellVector T = new ShellVector();
            T._Mx = S1._Mx + S2._Mx;
            T._My = S1._My + S2._My;
            T._Mz = S1._Mz + S2._Mz;
            T._Px = S1._Px + S2._Px;
            T._Py = S1._Py + S2._Py;
            T._Pz = S1._Pz + S2._Pz;
            return T;
        }

        /// <summary>
        /// 值向量与常数除法
        /// </summary>
        public static ShellVector operator /(ShellVector S1, double a)
        {
            // Dividing by 0 follows double arithmetic and does not throw. A component of 2 becomes
            // positive infinity, and a component of 0 becomes NaN.
            ShellVector T = new ShellVector();
            T._Mx = S1._Mx / a;
            T._My = S1._My / a;
            T._Mz = S1._Mz / a;
            T._Px = S1._Px / a;
            T._Py = S1._Py / a;
            T._Pz = S1._Pz / a;
            return T;
        }

        /// <summary>
        /// 值向量与常数乘法
        /// </summary>
        public static ShellVector operator *(double a, ShellVector S1)
        {
            // Only the form scalar * vector is defined here, so vector * scalar does not compile.
            // Example: 2 * (1,0,0,0,0,3) gives (2,0,0,0,0,6).
            ShellVector T = new ShellVector();
            T._Mx = S1._Mx * a;
            T._My = S1._My * a;
            T._Mz = S1._Mz * a;
            T._Px = S1._Px * a;
            T._Py = S1._Py * a;
            T._Pz = S1._Pz * a;
            return T;
        }


    }
}
