/*
 * Holds an ID, a horizontal count and distance, a material and a section, and flattens them into
 * five strings for one grid row.
 */
using System;

namespace BRD
{
    [Serializable]
    public class DgvLassoInfo
    {
        public int ID;

        public int HorizontalCount;
        public float HorizontalDis;

        public Material Material;
        public Section Section;

        /// <summary>
        /// Both references start non-null, so a fresh object skips the empty-string branches below
        /// unless they are later set to null.
        /// </summary>
        public DgvLassoInfo()
        {
            Material = new Material();
            Section = new Section();
        }

        public string[] SetDgvRow()
        {
            string[] dgvRows;
            // A null material or section yields an empty cell instead of throwing.
            string strMaterial = Material == null ? "" : Material.GetID_Name();
            string strSection = Section == null ? "" : Section.GetID_Name();

            // Cells follow field order: ID, count, distance, material, section; the distance is
            // formatted with the current culture.
            dgvRows = new string[] { 
                    ID.ToString(),
                    HorizontalCount.ToString(),
                    HorizontalDis.ToString(),
                    strMaterial,
                    strSection,
                };
            return dgvRows;
        }
    }
}
