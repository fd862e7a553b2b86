/*
 * Stores twenty-two integer IDs for a solid result set, one Max and one Min field for each of
 * eleven components. The components are the normal components Sgmx, Sgmy and Sgmz, the shear
 * components Txy, Tyz and Tzx, p and q, and the first, second and third principal values. A signed
 * indexer maps keys 1 to 11 onto the Max fields in that order and -1 to -11 onto the Min fields,
 * so the sign of a key selects max or min. The setter mirrors the getter. Because the class is
 * serializable, the IDs are saved with whatever object contains it.
 */
using System;

namespace openglFramework
{
    /// <summary>
    /// 解决粘帖一个实体数据的极值时刻，该节点上的其他值
    /// </summary>
    [Serializable]
    public class SolidNodeIndexExtre
    {
        /// <summary>
        /// Keys 1 to 3 address these fields.
        /// </summary>
        public int Sgmx_Max_ID;
        public int Sgmy_Max_ID;
        public int Sgmz_Max_ID;
        /// <summary>
        /// Keys 4 to 6 address the three shear fields.
        /// </summary>
        public int Txy_Max_ID;
        public int Tyz_Max_ID;
        public int Tzx_Max_ID;
        /// <summary>
        /// Keys 7 and 8.
        /// </summary>
        public int p_Max_ID;
        public int q_Max_ID;
        /// <summary>
        /// Keys 9 to 11, in first, second, third order.
        /// </summary>
        public int Principal_1st_Max_ID;
        public int Principal_2nd_Max_ID;
        public int Principal_3rd_Max_ID;
   
        /// <summary>
        /// The Min fields repeat the eleven Max components in the same order, reached with the
        /// negated keys -1 to -11.
        /// </summary>
        public int Sgmx_Min_ID;
        public int Sgmy_Min_ID;
        public int Sgmz_Min_ID;
        public int Txy_Min_ID;
        public int Tyz_Min_ID;
        public int Tzx_Min_ID;
        public int p_Min_ID;
        public int q_Min_ID;
        public int Principal_1st_Min_ID;
        public int Principal_2nd_Min_ID;
        public int Principal_3rd_Min_ID;
    
        /// <summary>
        /// All twenty-two IDs start at 0. The getter returns 0 for an unknown key too, so a zero
        /// read cannot distinguish an untouched slot from a bad key.
        /// </summary>
        public SolidNodeIndexExtre()
        {
            Sgmx_Max_ID = 0;
            Sgmy_Max_ID = 0;
            Sgmz_Max_ID = 0;
            Txy_Max_ID = 0;
            Tyz_Max_ID = 0;
            Tzx_Max_ID = 0;
            p_Max_ID = 0;
            q_Max_ID = 0;
            Principal_1st_Max_ID = 0;
            Principal_2nd_Max_ID = 0;
            Principal_3rd_Max_ID = 0;

            Sgmx_Min_ID = 0;
            Sgmy_Min_ID = 0;
            Sgmz_Min_ID = 0;
            Txy_Min_ID = 0;
            Tyz_Min_ID = 0;
            Tzx_Min_ID = 0;
            p_Min_ID = 0;
            q_Min_ID = 0;
            Principal_1st_Min_ID = 0;
            Principal_2nd_Min_ID = 0;
            Principal_3rd_Min_ID = 0;
        }
        /// <summary>
        /// Key 0 is not mapped. For example, this[7] reaches p_Max_ID, this[-10] reaches
        /// Principal_2nd_Min_ID, and this[11] and this[-11] reach the third principal pair.
        /// </summary>
        public int this[int index]
        {
            get
            {

                // The comparisons run one after another, so a key is matched by walking the chain
                // until its branch is found.
                if (index == 1)
                {
                    return Sgmx_Max_ID;
                }
                else if (index == 2)
                {
                    return Sgmy_Max_ID;
                }
                else if (index == 3)
                {
                    return Sgmz_Max_ID;
                }
                else if (index == 4)
                {
                    return Txy_Max_ID;
                }
                else if (index == 5)
                {
                    return Tyz_Max_ID;
                }
                else if (index == 6)
                {
                    return Tzx_Max_ID;
                }
                else if (index == 7)
                {
                    return p_Max_ID;
                }
                else if (index == 8)
                {
                    return q_Max_ID;
                }
                else if (index == 9)
                {
                    return Principal_1st_Max_ID;
                }
                else if (index == 10)
                {
                    return Principal_2nd_Max_ID;
                }
                else if (index == 11)
                {
                    return Principal_3rd_Max_ID;
                }
                else if (index == -1)
                {
                    return Sgmx_Min_ID;
                }
                else if (index == -2)
                {
                    return Sgmy_Min_ID;
                }
                else if (index == -3)
                {
                    return Sgmz_Min_ID;
                }
                else if (index == -4)
                {
                    return Txy_Min_ID;
                }
                else if (index == -5)
                {
                    return Tyz_Min_ID;
                }
                else if (index == -6)
                {
                    return Tzx_Min_ID;
                }
                else if (index == -7)
                {
                    return p_Min_ID;
                }
                else if (index == -8)
                {
                    return q_Min_ID;
                }
                else if (index == -9)
                {
                    return Principal_1st_Min_ID;
                }
                else if (index == -10)
                {
                    return Principal_2nd_Min_ID;
                }
                else if (index == -11)
                {
                    return Principal_3rd_Min_ID;
                }
                else
                {
                    // Any key outside ±1..±11 shows a modal message box that blocks until the user
                    // closes it, then yields 0 instead of throwing.
                    System.Windows.Forms.MessageBox.Show("索引超过数组界限！");
                    return 0;

                }
            }
            // Writes use the same key-to-field mapping as the getter, so this[k] = v followed by
            // this[k] returns v for every valid k.
            set
            {
                // A key outside ±1..±11 matches none of these branches, so the assignment is
                // ignored without any message.
                if (index == 1)
                {
                    Sgmx_Max_ID = value;
                }
                else if (index == 2)
                {
                    Sgmy_Max_ID = value;
                }
                else if (index == 3)
                {
                    Sgmz_Max_ID = value;
                }
                else if (index == 4)
                {
                    Txy_Max_ID = value;
                }
                else if (index == 5)
                {
                    Tyz_Max_ID = value;
                }
                else if (index == 6)
                {
                    Tzx_Max_ID = value;
                }
                else if (index == 7)
                {
                    p_Max_ID = value;
                }
                else if (index == 8)
                {
                    q_Max_ID = value;
                }
                else if (index == 9)
                {
                    Principal_1st_Max_ID = value;
                }
                else if (index == 10)
                {
                    Principal_2nd_Max_ID = value;
                }
                else if (index == 11)
                {
                    Principal_3rd_Max_ID = value;
                }
                else if (index == -1)
                {
                    Sgmx_Min_ID = value;
                }
                else if (index == -2)
                {
                    Sgmy_Min_ID = value;
                }
                else if (index == -3)
                {
                    Sgmz_Min_ID = value;
                }
                else if (index == -4)
                {
                    Txy_Min_ID = value;
                }
                else if (index == -5)
                {
                    Tyz_Min_ID = value;
                }
                else if (index == -6)
                {
                    Tzx_Min_ID = value;
                }
                else if (index == -7)
                {
                    p_Min_ID = value;
                }
                else if (index == -8)
                {
                    q_Min_ID = value;
                }
                else if (index == -9)
                {
                    Principal_1st_Min_ID = value;
                }
                else if (index == -10)
                {
                    Principal_2nd_Min_ID = value;
                }
                else if (index == -11)
                {
                    Principal_3rd_Min_ID = value;
                }
            }
        }
    }
}
