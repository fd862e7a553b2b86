/*
 * Holds one pier row's settings and renders them as grid-row cells: ID, H1, H2, material name and
 * the first section's type, with a null material or section giving an empty cell.
 */
using System;
using System.Collections.Generic;

namespace BRD
{
    [Serializable]
    public class DgvPierInfo
    {
        public int ID;
        public int Count;
        public float H1;
        public float H2;
        public Material Material;
        public List<Section> Sections;

        public DgvPierInfo()
        {
            // Three default sections are created so that Sections[0] exists when SetDgvRow reads
            // it.
            Sections = new List<Section>();
            Sections.Add(new Section());
            Sections.Add(new Section());
            Sections.Add(new Section());
        }

        public String[] SetDgvRow()
        {
            string mName = this.Material == null ? "" : this.Material.Name;
            string secName0 = Sections[0] == null ? "" : Sections[0].GetSectionType();

            return new string[] { ID.ToString(), H1.ToString(), H2.ToString(),mName, secName0 };
        }

    }
}
