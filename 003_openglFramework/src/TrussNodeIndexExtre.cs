/*
 * Stores six integer IDs for a truss result set, one Max and one Min field each for Force, Stress
 * and Strain. A signed indexer maps 1, 2 and 3 onto the Max fields in that order and -1, -2 and -3
 * onto the matching Min fields. Getter and setter share the mapping, and the class is serializable
 * with its host.
 */
using System;

namespace openglFramework
{
    /// <summary>
    /// 索引振幅极值的对应值
    /// </summary>
    [Serializable]
    public class TrussNodeIndexExtre
    {
        /// <summary>
        /// Keys 1 to 3 address these Max fields.
        /// </summary>
        public int Force_Max_ID;
        public int Stress_Max_ID;
        public int Strain_Max_ID;
        /// <summary>
        /// Keys -1 to -3 address these Min fields in the same order.
        /// </summary>
        public int Force_Min_ID;
        public int Stress_Min_ID;
        public int Strain_Min_ID;


        /// <summary>
        /// Every ID starts at 0, the same value returned for an unknown key.
        /// </summary>
        public TrussNodeIndexExtre()
        {
            Force_Max_ID = 0;
            Stress_Max_ID = 0;
            Strain_Max_ID = 0;
            Force_Min_ID = 0;
            Stress_Min_ID = 0;
            Strain_Min_ID = 0;
        }
        /// <summary>
        /// For example, this[2] reaches Stress_Max_ID and this[-3] reaches Strain_Min_ID. Key 0 and
        /// any key beyond ±3 are not mapped.
        /// </summary>
        public int this[int index]
        {
            get
            {
                if (index == 1)
                {
                    return Force_Max_ID;
                }
                else if (index == 2)
                {
                    return Stress_Max_ID;
                }
                else if (index == 3)
                {
                    return Strain_Max_ID;
                }
                else if (index == -1)
                {
                    return Force_Min_ID;
                }
                else if (index == -2)
                {
                    return Stress_Min_ID;
                }
                else if (index == -3)
                {
                    return Strain_Min_ID;
                }
                else
                {
                    // An unknown key shows a modal message box that waits for the user, then
                    // returns 0 rather than throwing.
                    System.Windows.Forms.MessageBox.Show("索引超过数组界限！");
                    return 0;

                }

            }
            // A write with a key outside ±1..±3 matches no branch, so the value is discarded
            // silently and no field changes.
            set
            {
                if (index == 1)
                {
                    Force_Max_ID = value;
                }
                else if (index == 2)
                {
                    Stress_Max_ID = value;
                }
                else if (index == 3)
                {
                    Strain_Max_ID = value;
                }
                else if (index == -1)
                {
                    Force_Min_ID = value;
                }
                else if (index == -2)
                {
                    Stress_Min_ID = value;
                }
                else if (index == -3)
                {
                    Strain_Min_ID = value;

                }
            }

        }
    }

}
