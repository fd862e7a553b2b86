/*
 * Stores twelve integer IDs for a beam result, one Max and one Min slot for each of the six
 * components named in the field comment below. A signed integer indexer exposes the slots so
 * callers can pick a component by number and choose max or min by sign. Indexes 1 to 6 select the
 * Max fields in the order R, S, T force, then R, S, T moment. The negated index -1 to -6 selects
 * the matching Min field. The class is marked serializable, so the IDs are written out with any
 * object graph that holds it.
 */
using System;

namespace openglFramework
{
    [Serializable]
    public class BeamNodeIndexExtre
    {
        //1:ForceR,ForceS,ForceT,MomentR,MomentS,MomentT
        public int R_Force_Max_ID;
        public int S_Force_Max_ID;
        public int T_Force_Max_ID;
        public int R_Moment_Max_ID;
        public int S_Moment_Max_ID;
        public int T_Moment_Max_ID;

        public int R_Force_Min_ID;
        public int S_Force_Min_ID;
        public int T_Force_Min_ID;
        public int R_Moment_Min_ID;
        public int S_Moment_Min_ID;
        public int T_Moment_Min_ID;

        /// <summary>
        /// Every ID starts at 0. The getter also returns 0 for an invalid index, so a read of 0
        /// alone cannot tell an untouched slot from a bad key.
        /// </summary>
        public BeamNodeIndexExtre()
        {
            R_Force_Max_ID = 0;
            S_Force_Max_ID = 0;
            T_Force_Max_ID = 0;
            R_Moment_Max_ID = 0;
            S_Moment_Max_ID = 0;
            T_Moment_Max_ID = 0;
            R_Force_Min_ID = 0;
            S_Force_Min_ID = 0;
            T_Force_Min_ID = 0;
            R_Moment_Min_ID = 0;
            S_Moment_Min_ID = 0;
            T_Moment_Min_ID = 0;
        }
        /// <summary>
        /// Index 0 is not a key; the valid keys are exactly 1..6 and -1..-6. For example, this[4]
        /// reaches R_Moment_Max_ID and this[-4] reaches R_Moment_Min_ID, so flipping the sign of a
        /// key always switches between the Max and Min field of the same component.
        /// </summary>
        public int this[int index]
        {
            get
            {
                //Force part
                if (index == 1)
                {
                    return R_Force_Max_ID;
                }
                else if (index == 2)
                {
                    return S_Force_Max_ID;
                }
                else if (index == 3)
                {
                    return T_Force_Max_ID;
                }
                else if (index == 4)
                {
                    return R_Moment_Max_ID;
                }
                else if (index == 5)
                {
                    return S_Moment_Max_ID;
                }
                else if (index == 6)
                {
                    return T_Moment_Max_ID;
                }
                else if (index == -1)
                {
                    return R_Force_Min_ID;
                }
                else if (index == -2)
                {
                    return S_Force_Min_ID;
                }
                else if (index == -3)
                {
                    return T_Force_Min_ID;
                }
                else if (index == -4)
                {
                    return R_Moment_Min_ID;
                }
                else if (index == -5)
                {
                    return S_Moment_Min_ID;
                }
                else if (index == -6)
                {
                    return T_Moment_Min_ID;
                }
                else
                {
                    // Any other key, such as 0 or 7, shows a modal Windows Forms message box that
                    // blocks until the user closes it, then returns 0 instead of throwing.
                    System.Windows.Forms.MessageBox.Show("索引超过数组界限！");
                    return 0;
                }
            }
            // Writes use the same key-to-field mapping as the getter. A key outside ±1..±6 matches
            // no branch, so the value is dropped with no message and no field changes.
            set
            {
                if (index == 1)
                {
                    R_Force_Max_ID = value;
                }
                else if (index == 2)
                {
                    S_Force_Max_ID = value;
                }
                else if (index == 3)
                {
                    T_Force_Max_ID = value;
                }
                else if (index == 4)
                {
                    R_Moment_Max_ID = value;
                }
                else if (index == 5)
                {
                    S_Moment_Max_ID = value;
                }
                else if (index == 6)
                {
                    T_Moment_Max_ID = value;
                }
                else if (index == -1)
                {
                    R_Force_Min_ID = value;
                }
                else if (index == -2)
                {
                    S_Force_Min_ID = value;
                }
                else if (index == -3)
                {
                    T_Force_Min_ID = value;
                }
                else if (index == -4)
                {
                    R_Moment_Min_ID = value;
                }
                else if (index == -5)
                {
                    S_Moment_Min_ID = value;
                }
                else if (index == -6)
                {
                    T_Moment_Min_ID = value;
                }

            }
        }
    }
}
