/*
 * Stores twelve integer IDs for the shell components Px, Py, Pz, Mx, My and Mz, one Max and one
 * Min field for each. A read-only signed indexer maps 1 to 6 onto the Max fields in that order and
 * -1 to -6 onto the Min fields. The indexer has no set accessor, so the IDs can only be written
 * through the public fields themselves. The class is serializable with its host.
 */
using System;

namespace openglFramework
{
    [Serializable]
    public class ShellVectorNodeIndexExtre
    {
        /// <summary>
        /// Keys 1 to 3 read these three Max fields.
        /// </summary>
        public int _Px_Max_ID;
        public int _Py_Max_ID;
        public int _Pz_Max_ID;
        /// <summary>
        /// Keys 4 to 6 read these three Max fields.
        /// </summary>
        public int _Mx_Max_ID;
        public int _My_Max_ID;
        public int _Mz_Max_ID;


        /// <summary>
        /// Keys -1 to -6 read these Min fields in the same component order as the Max fields above.
        /// </summary>
        public int _Px_Min_ID;
        public int _Py_Min_ID;
        public int _Pz_Min_ID;
        public int _Mx_Min_ID;
        public int _My_Min_ID;
        public int _Mz_Min_ID;


        /// <summary>
        /// Every ID starts at 0, which is also what the indexer returns for an unknown key.
        /// </summary>
        public ShellVectorNodeIndexExtre()
        {
            _Px_Max_ID = 0;
            _Py_Max_ID = 0;
            _Pz_Max_ID = 0;
            _Mx_Max_ID = 0;
            _My_Max_ID = 0;
            _Mz_Max_ID = 0;

            _Px_Min_ID = 0;
            _Py_Min_ID = 0;
            _Pz_Min_ID = 0;
            _Mx_Min_ID = 0;
            _My_Min_ID = 0;
            _Mz_Min_ID = 0;
        }
        /// <summary>
        /// For example, this[5] returns _My_Max_ID and this[-5] returns _My_Min_ID. Any other key,
        /// including 0, reaches the final else.
        /// </summary>
        public int this[int index]
        {
            get
            {
                if (index == 1)
                {
                    return _Px_Max_ID;
                }
                else if (index == 2)
                {
                    return _Py_Max_ID;
                }
                else if (index == 3)
                {
                    return _Pz_Max_ID;
                }
                else if (index == 4)
                {
                    return _Mx_Max_ID;
                }
                else if (index == 5)
                {
                    return _My_Max_ID;
                }
                else if (index == 6)
                {
                    return _Mz_Max_ID;
                }
                else if (index == -1)
                {
                    return _Px_Min_ID;
                }
                else if (index == -2)
                {
                    return _Py_Min_ID;
                }
                else if (index == -3)
                {
                    return _Pz_Min_ID;
                }
                else if (index == -4)
                {
                    return _Mx_Min_ID;
                }
                else if (index == -5)
                {
                    return _My_Min_ID;
                }
                else if (index == -6)
                {
                    return _Mz_Min_ID;
                }
                else
                {
                    // An unknown key shows a modal message box that blocks until dismissed, then
                    // returns 0 rather than throwing.
                    System.Windows.Forms.MessageBox.Show("索引超过数组界限！");
                    return 0;
                }
            }
        }
    }
}
