/*
 * Stores six integer IDs for the shell components Nx, Ny and Nxy, one Max and one Min field for
 * each. A signed indexer gives access by number: 1, 2 and 3 select the Max fields in that order,
 * and -1, -2 and -3 select the matching Min fields. Reads and writes go through parallel if-else
 * chains, and the class is serializable along with its containing object.
 */
using System;

namespace openglFramework
{
    [Serializable]
    public class ShellNodeIndexExtre
    {
        public int _Nx_Max_ID;
        public int _Ny_Max_ID;
        public int _Nxy_Max_ID;
        public int _Nx_Min_ID;
        public int _Ny_Min_ID;
        public int _Nxy_Min_ID;

        /// <summary>
        /// All six IDs start at 0, the same value the getter returns for an unknown key.
        /// </summary>
        public ShellNodeIndexExtre()
        {
            _Nx_Max_ID = 0;
            _Ny_Max_ID = 0;
            _Nxy_Max_ID = 0;
            _Nx_Min_ID = 0;
            _Ny_Min_ID = 0;
            _Nxy_Min_ID = 0;
        }
        /// <summary>
        /// For example, this[-2] reaches _Ny_Min_ID and this[3] reaches _Nxy_Max_ID. Key 0, and any
        /// key beyond ±3, is not valid.
        /// </summary>
        public int this[int index]
        {
            get
            {
                if (index == 1)
                {
                    return _Nx_Max_ID;
                }
                else if (index == 2)
                {
                    return _Ny_Max_ID;
                }
                else if (index == 3)
                {
                    return _Nxy_Max_ID;
                }
                else if (index == -1)
                {
                    return _Nx_Min_ID;
                }
                else if (index == -2)
                {
                    return _Ny_Min_ID;
                }
                else if (index == -3)
                {
                    return _Nxy_Min_ID;
                }
                else
                {
                    // An unknown key shows a modal message box that waits for the user, then
                    // returns 0 rather than throwing.
                    System.Windows.Forms.MessageBox.Show("索引超过数组界限！");
                    return 0;
                }
            }
            // A write with an unknown key matches no branch and changes nothing, without any
            // message.
            set
            {
                if (index == 1)
                {
                    _Nx_Max_ID = value;
                }
                else if (index == 2)
                {
                    _Ny_Max_ID = value;
                }
                else if (index == 3)
                {
                    _Nxy_Max_ID = value;
                }
                else if (index == -1)
                {
                    _Nx_Min_ID = value;
                }
                else if (index == -2)
                {
                    _Ny_Min_ID = value;
                }
                else if (index == -3)
                {
                    _Nxy_Min_ID = value;
                }

            }
        }
    }

}
