/*
 * A six-component internal-force vector holding force and moment along the R, S and T axes, with
 * indexed access and value arithmetic. Every operator reads its operands and returns a new
 * BeamVector, or a double for the inner product, without changing the inputs. Operands are
 * dereferenced directly, so a null operand raises NullReferenceException. The indexer maps 0–5 to
 * the fields in force-then-moment order. Both scalar products take the scalar on the left only, so
 * v * 2 or v * 2f do not compile.
 */
using System;

namespace openglFramework
{
    /// <summary>
    /// 定义6阶矢量，用于内力向量。这个只能是6位行向量，不得标准化为3维或者4维。
    /// 与OpenTK中的Vector4d无关。
    /// </summary>
    [Serializable]
    public class BeamVector
    {
        /// <summary>
        /// R轴的力。
        /// </summary>
        public double R_Force;
        /// <summary>
        /// S轴的力。
        /// </summary>
        public double S_Force;
        /// <summary>
        /// T轴的力。
        /// </summary>
        public double T_Force;
        /// <summary>
        /// R轴的力矩。
        /// </summary>
        public double R_Moment;
        /// <summary>
        /// S轴的力矩。
        /// </summary>
        public double S_Moment;
        /// <summary>
        /// T轴的力矩。
        /// </summary>
        public double T_Moment;

        /// <summary>
        /// 初始化并将所有坐标置0。
        /// </summary>
        public BeamVector()
        {
            // Double fields already start at 0, so these assignments only spell out the all-zero
            // state.
            R_Force = 0;
            S_Force = 0;
            T_Force = 0;
            R_Moment = 0;
            S_Moment = 0;
            T_Moment = 0;
        }

        /// <summary>
        /// 初始化并将指定坐标赋值。
        /// </summary>
        /// <param name="r_Force">R轴的力。</param>
        /// <param name="s_Force">S轴的力。</param>
        /// <param name="t_Force">T轴的力。</param>
        /// <param name="r_Moment">R轴的力矩。</param>
        /// <param name="s_Moment">S轴的力矩。</param>
        /// <param name="t_Moment">T轴的力矩。</param>
        public BeamVector(double r_Force, double s_Force, double t_Force, double r_Moment, double s_Moment, double t_Moment)
        {
            R_Force = r_Force;
            S_Force = s_Force;
            T_Force = t_Force;
            R_Moment = r_Moment;
            S_Moment = s_Moment;
            T_Moment = t_Moment;
        }

        /// <summary>
        /// 指定坐标的值。0对应R_Force，1对应S_Force，2对应T-Force，3对应R_Moment，4对应S_Moment，5对应T_Moment。
        /// </summary>
        /// <param name="index">指定坐标的序号。0对应R_Force，1对应S_Force，2对应T-Force，3对应R_Moment，4对应S_Moment，5对应T_Moment。</param>
        /// <returns></returns>
        public double this[int index]
        {
            get
            {
                // Indices 0–2 are the forces and 3–5 the moments, each in R, S, T order; for
                // example this[4] returns S_Moment.
                switch (index)
                {
                    case 0:
                        return R_Force;
                    case 1:
                        return S_Force;
                    case 2:
                        return T_Force;
                    case 3:
                        return R_Moment;
                    case 4:
                        return S_Moment;
                    // Every index not matched above, such as 6 or -1, reads T_Moment and no
                    // exception is raised.
                    default:
                        return T_Moment;
                }
            }
            set
            {
                // Uses the same mapping as the getter, so this[i] = x followed by this[i] gives
                // back x for any i.
                switch (index)
                {
                    case 0:
                        R_Force = value;
                        break;
                    case 1:
                        S_Force = value;
                        break;
                    case 2:
                        T_Force = value;
                        break;
                    case 3:
                        R_Moment = value;
                        break;
                    case 4:
                        S_Moment = value;
                        break;
                    // Every unmatched index, including out-of-range ones, writes T_Moment.
                    default:
                        T_Moment = value;
                        break;
                }
            }
        }
        /// <summary>
        /// 两个向量相加。
        /// </summary>
        /// <param name="b1">被加的向量。</param>
        /// <param name="b2">需要加的向量。</param>
        /// <returns></returns>
        public static BeamVector operator +(BeamVector b1, BeamVector b2)
        {
            // Componentwise sum into a new object; (1,0,0,2,0,0) + (3,0,0,-1,0,0) gives
            // (4,0,0,1,0,0).
            return new BeamVector
            {
                R_Force = b1.R_Force + b2.R_Force,
                R_Moment = b1.R_Moment + b2.R_Moment,
                S_Force = b1.S_Force + b2.S_Force,
                S_Moment = b1.S_Moment + b2.S_Moment,
                T_Force = b1.T_Force + b2.T_Force,
                T_Moment = b1.T_Moment + b2.T_Moment
            };
        }

        /// <summary>
        /// 两个向量相减。
        /// </summary>
        /// <param name="b1">被减的向量。</param>
        /// <param name="b2">减去的向量。</param>
        /// <returns></returns>
        public static BeamVector operator -(BeamVector b1, BeamVector b2)
        {
            // Computes b1 minus b2 per component, so the operand order matters; a - b equals a +
            // (-b).
            return new BeamVector
            {
                R_Force = b1.R_Force - b2.R_Force,
                R_Moment = b1.R_Moment - b2.R_Moment,
                S_Force = b1.S_Force - b2.S_Force,
                S_Moment = b1.S_Moment - b2.S_Moment,
                T_Force = b1.T_Force - b2.T_Force,
                T_Moment = b1.T_Moment - b2.T_Moment
            };
        }

        /// <summary>
        /// 向量取负。
        /// </summary>
        /// <param name="b">取负的向量。</param>
        /// <returns></returns>
        public static BeamVector operator -(BeamVector b)
        {
            // Flips the sign of all six components; applying it twice restores the original
            // values.
            return new BeamVector
            {
                R_Force = -b.R_Force,
                R_Moment = -b.R_Moment,
                S_Force = -b.S_Force,
                S_Moment = -b.S_Moment,
                T_Force = -b.T_Force,
                T_Moment = -b.T_Moment
            };
        }
        /// <summary>
        /// 数乘向量（浮点数）。
        /// </summary>
        /// <param name="a">数乘数（浮点数）</param>
        /// <param name="b">被数乘的向量。</param>
        /// <returns></returns>
        public static BeamVector operator *(float a, BeamVector b)
        {
            // The float is widened to double for each product; 0.5f * (2,4,0,0,0,0) gives
            // (1,2,0,0,0,0).
            return new BeamVector
            {
                R_Force = a * b.R_Force,
                R_Moment = a * b.R_Moment,
                S_Force = a * b.S_Force,
                S_Moment = a * b.S_Moment,
                T_Force = a * b.T_Force,
                T_Moment = a * b.T_Moment
            };
        }
        /// <summary>
        /// 数乘向量（整数）。
        /// </summary>
        /// <param name="n">数乘数（整数）。</param>
        /// <param name="b">被数乘的向量。</param>
        /// <returns></returns>
        public static BeamVector operator *(int n, BeamVector b)
        {
            // Each product converts n to double, so 2 * v doubles every component and 0 * v gives
            // the zero vector.
            return new BeamVector(n * b.R_Force, n * b.S_Force, n * b.T_Force, n * b.R_Moment, n * b.S_Moment, n * b.T_Moment);
        }
        /// <summary>
        /// 向量内积。
        /// </summary>
        /// <param name="v">乘数*向量。</param>
        /// <param name="s">被乘的*向量。</param>
        /// <returns></returns>
        public static double operator *(BeamVector s, BeamVector v)
        {
            // Sums the six pairwise products into a scalar; (1,2,0,0,0,0) * (3,4,0,0,0,0) gives 3
            // + 8 = 11.
            return s.R_Force * v.R_Force + s.R_Moment * v.R_Moment +
                    s.S_Force * v.S_Force + s.S_Moment * v.S_Moment +
                    s.T_Force * v.T_Force + s.T_Moment * v.T_Moment;
        }
    }
}
