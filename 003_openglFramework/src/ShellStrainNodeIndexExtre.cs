/*
 * Stores sixteen integer IDs for a shell strain result set, one Max and one Min field for each of
 * eight components. The components are strain 11 and 22, shear 12, curvature 11, 22 and 1212, and
 * shear 13 and 23. A signed indexer maps 1 to 8 onto the Max fields in that order and -1 to -8
 * onto the Min fields, so the sign of a key chooses max or min. Getter and setter share the same
 * mapping, and the class is serializable with its host.
 */
using System;

namespace openglFramework
{
    [Serializable]
    public class ShellStrainNodeIndexExtre
    {
        /// <summary>
        /// Keys 1 to 3 (Max) and -1 to -3 (Min) address this first group.
        /// </summary>
        public int _strain11_Max_ID;
        public int _strain22_Max_ID;
        public int _shear12_Max_ID;
       
        /// <summary>
        /// Keys 4 to 6 address the curvature group.
        /// </summary>
        public int _curvature11_Max_ID;
        public int _curvature22_Max_ID;
        public int _curvature1212_Max_ID;

        /// <summary>
        /// Keys 7 and 8 address the last two Max fields. The Min fields below repeat the same eight
        /// components in the same order under the negated keys.
        /// </summary>
        public int _shear13_Max_ID;
        public int _shear23_Max_ID;

        public int _strain11_Min_ID;
        public int _strain22_Min_ID;
        public int _shear12_Min_ID;
        
        public int _curvature11_Min_ID;
        public int _curvature22_Min_ID;
        public int _curvature1212_Min_ID;

        public int _shear13_Min_ID;
        public int _shear23_Min_ID;

        /// <summary>
        /// Every ID starts at 0. The getter also returns 0 for a bad key, so a zero read does not
        /// show whether a slot was ever set.
        /// </summary>
        public ShellStrainNodeIndexExtre()
        {
            _strain11_Max_ID = 0;
            _strain22_Max_ID = 0;
            _shear12_Max_ID = 0;

            _curvature11_Max_ID = 0;
            _curvature22_Max_ID = 0;
            _curvature1212_Max_ID = 0;

            _shear13_Max_ID = 0;
            _shear23_Max_ID = 0;

            _strain11_Min_ID = 0;
            _strain22_Min_ID = 0;
            _shear12_Min_ID = 0;

            _curvature11_Min_ID = 0;
            _curvature22_Min_ID = 0;
            _curvature1212_Min_ID = 0;

            _shear13_Min_ID = 0;
            _shear23_Min_ID = 0;
        }
        /// <summary>
        /// Key 0 is not used. For example, this[6] reaches _curvature1212_Max_ID and this[-7]
        /// reaches _shear13_Min_ID. Any key outside ±1..±8 falls through to the final else.
        /// </summary>
        public int this[int index]
        {
            get
            {
                if (index == 1)
                {
                    return _strain11_Max_ID;
                }
                else if (index == 2)
                {
                    return _strain22_Max_ID;
                }
                else if (index == 3)
                {
                    return _shear12_Max_ID;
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
                    return _strain11_Min_ID;
                }
                else if (index == -2)
                {
                    return _strain22_Min_ID;
                }
                else if (index == -3)
                {
                    return _shear12_Min_ID;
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
                    // An unknown key shows a modal message box that blocks until closed, then
                    // returns 0 instead of raising an exception.
                    System.Windows.Forms.MessageBox.Show("索引超过数组界限！");
                    return 0;
                }
            }
            // Writes follow the same key mapping as reads. A key outside ±1..±8 hits no branch, so
            // the value is discarded silently and no field changes.
            set
            {
                if (index == 1)
                {
                    _strain11_Max_ID = value;
                }
                else if (index == 2)
                {
                    _strain22_Max_ID = value;
                }
                else if (index == 3)
                {
                    _shear12_Max_ID = value;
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
                    _strain11_Min_ID = value;
                }
                else if (index == -2)
                {
                    _strain22_Min_ID = value;
                }
                else if (index == -3)
                {
                    _shear12_Min_ID = value;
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
