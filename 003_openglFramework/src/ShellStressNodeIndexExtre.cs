/*
 * Stores sixteen integer IDs for a shell stress result set, one Max and one Min field for each of
 * eight components. A signed indexer maps keys 1 to 8 onto the Max fields and -1 to -8 onto the
 * Min fields. The key order matches ShellStrainNodeIndexExtre, with stress 11 and 22 and shear
 * 1212 taking keys 1 to 3. The remaining five components keep the same curvature and shear names
 * and positions. The class is serializable, so the IDs persist with whatever object holds it.
 */
using System;

namespace openglFramework
{
    [Serializable]
    public class ShellStressNodeIndexExtre
    {
        /// <summary>
        /// Keys 1 to 3 (and -1 to -3 for the Min fields) address this group; field names are used
        /// exactly as declared, including _strees22.
        /// </summary>
        public int _stress11_Max_ID;
        public int _strees22_Max_ID;
        public int _shear1212_Max_ID;

        /// <summary>
        /// Keys 4 to 6 address the curvature group.
        /// </summary>
        public int _curvature11_Max_ID;
        public int _curvature22_Max_ID;
        public int _curvature1212_Max_ID;

        /// <summary>
        /// Keys 7 and 8. The Min fields below list the same eight components in the same order for
        /// the negated keys.
        /// </summary>
        public int _shear13_Max_ID;
        public int _shear23_Max_ID;

        public int _stress11_Min_ID;
        public int _strees22_Min_ID;
        public int _shear1212_Min_ID;

        public int _curvature11_Min_ID;
        public int _curvature22_Min_ID;
        public int _curvature1212_Min_ID;

        public int _shear13_Min_ID;
        public int _shear23_Min_ID;

        /// <summary>
        /// All sixteen IDs start at 0, the same value a bad-key read returns.
        /// </summary>
        public ShellStressNodeIndexExtre()
        {
            _stress11_Max_ID = 0;
            _strees22_Max_ID = 0;
            _shear1212_Max_ID = 0;

            _curvature11_Max_ID = 0;
            _curvature22_Max_ID = 0;
            _curvature1212_Max_ID = 0;

            _shear13_Max_ID = 0;
            _shear23_Max_ID = 0;

            _stress11_Min_ID = 0;
            _strees22_Min_ID = 0;
            _shear1212_Min_ID = 0;

            _curvature11_Min_ID = 0;
            _curvature22_Min_ID = 0;
            _curvature1212_Min_ID = 0;

            _shear13_Min_ID = 0;
            _shear23_Min_ID = 0;
        }
        /// <summary>
        /// For example, this[2] reaches _strees22_Max_ID and this[-3] reaches _shear1212_Min_ID.
        /// Key 0 and any key beyond ±8 are not mapped.
        /// </summary>
        public int this[int index]
        {
            get
            {
                if (index == 1)
                {
                    return _stress11_Max_ID;
                }
                else if (index == 2)
                {
                    return _strees22_Max_ID;
                }
                else if (index == 3)
                {
                    return _shear1212_Max_ID;
                }
                else if (index == 4)
                {
                    return _curvature11_Max_ID;
                }
                else if (index == 5)
                {
                    return _curvature22_Max_ID;
                }
                else if (index == 6)
                {
                    return _curvature1212_Max_ID;
                }
                else if (index == 7)
                {
                    return _shear13_Max_ID;
                }
                else if (index == 8)
                {
                    return _shear23_Max_ID;
                }
                else if (index == -1)
                {
                    return _stress11_Min_ID;
                }
                else if (index == -2)
                {
                    return _strees22_Min_ID;
                }
                else if (index == -3)
                {
                    return _shear1212_Min_ID;
                }
                else if (index == -4)
                {
                    return _curvature11_Min_ID;
                }
                else if (index == -5)
                {
                    return _curvature22_Min_ID;
                }
                else if (index == -6)
                {
                    return _curvature1212_Min_ID;
                }
                else if (index == -7)
                {
                    return _shear13_Min_ID;
                }
                else if (index == -8)
                {
                    return _shear23_Min_ID;
                }
                else
                {
                    // An unknown key shows a modal message box that halts the caller until it is
                    // closed, then returns 0.
                    System.Windows.Forms.MessageBox.Show("索引超过数组界限！");
                    return 0;
                }
            }
            // Writes use the same mapping as reads. A key outside ±1..±8 falls through every
            // branch, so the value is lost without a message and no field changes.
            set
            {
                if (index == 1)
                {
                    _stress11_Max_ID = value;
                }
                else if (index == 2)
                {
                    _strees22_Max_ID = value;
                }
                else if (index == 3)
                {
                    _shear1212_Max_ID = value;
                }
                else if (index == 4)
                {
                    _curvature11_Max_ID = value;
                }
                else if (index == 5)
                {
                    _curvature22_Max_ID = value;
                }
                else if (index == 6)
                {
                    _curvature1212_Max_ID = value;
                }
                else if (index == 7)
                {
                    _shear13_Max_ID = value;
                }
                else if (index == 8)
                {
                    _shear23_Max_ID = value;
                }
                else if (index == -1)
                {
                    _stress11_Min_ID = value;
                }
                else if (index == -2)
                {
                    _strees22_Min_ID = value;
                }
                else if (index == -3)
                {
                    _shear1212_Min_ID = value;
                }
                else if (index == -4)
                {
                    _curvature11_Min_ID = value;
                }
                else if (index == -5)
                {
                    _curvature22_Min_ID = value;
                }
                else if (index == -6)
                {
                    _curvature1212_Min_ID = value;
                }
                else if (index == -7)
                {
                    _shear13_Min_ID = value;
                }
                else if (index == -8)
                {
                    _shear23_Min_ID = value;
                }

            }
        }
    }
}
