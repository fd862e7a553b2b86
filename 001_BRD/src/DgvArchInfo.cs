/*
 * Holds one arch row's settings and renders them as grid-row cells in the order ID, axis type,
 * offset, material, section, with a null material or section giving an empty cell.
 */
using System;
using Geometry;

namespace BRD
{
    [Serializable]
    public class DgvArchInfo
    {
        public int ID;
        public AxisType AxisType;
        public float Offset;
        public Section Section;
        public Material Material;

        public String[] SetDgvRow()
        {
            string secName = this.Section == null ? "" : this.Section.GetID_Name();
            string materialName = this.Material == null ? "" : this.Material.GetID_Name();
            return new string[]{ID.ToString(), this.AxisType.ToString(),  this.Offset.ToString(), materialName, secName};
        }

    }
}
