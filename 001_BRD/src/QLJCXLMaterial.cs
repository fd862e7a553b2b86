/*
 * Groups a Material, a QLJCSection, a length and three float values, and compares two such groups
 * field by field.
 */
using System;
using Geometry;

namespace BRD
{
    [Serializable]
    public class QLJCXLMaterial
    {
        private Material _material;
        private QLJCSection _qljcSection;
        private float _length;
        private float _hGJ;//钢筋混凝土的fc
        private float _vGJ;//钢筋混凝土的fs;
        private float _nGJ;
        /// <summary>
        /// The Material is stored by reference and not copied, so later edits to it by the caller
        /// show here; Material.Clone gives an independent copy.
        /// </summary>
        public QLJCXLMaterial(Material material, QLJCSection qljcSection, float length, float hGJ, float vGJ, float nGJ)
        {
            _material = material;
            _qljcSection = qljcSection;
            _length = length;
            _hGJ = hGJ;
            _vGJ = vGJ;
            _nGJ = nGJ;
        }
        /// <summary>
        /// Uses Material.Equal, which ignores MaterialID, and QLJCSection.Equal, then compares the
        /// four floats with exact ==. A null argument or a null stored Material throws
        /// NullReferenceException.
        /// </summary>
        public bool Equal(QLJCXLMaterial qljcXLMaterial)
        {
            if (_material.Equal(qljcXLMaterial.Material) && _qljcSection.Equal(qljcXLMaterial.QLJCSection) && _length == qljcXLMaterial.Length && _hGJ == qljcXLMaterial.HGJ && _vGJ == qljcXLMaterial.VGJ && _nGJ == qljcXLMaterial.NGJ)
            {
                return true;
            }
            else
                return false;
        }
        public float Length
        {
            set { _length = value; }
            get { return _length; }
        }
        public float HGJ
        {
            set { _hGJ = value; }
            get { return _hGJ; }
        }
        public float VGJ
        {
            set { _vGJ = value; }
            get { return _vGJ; }
        }
        public float NGJ
        {
            set { _nGJ = value; }
            get { return _nGJ; }
        }
        public Material Material
        {
            set { _material = value; }
            get { return _material; }
        }
        public QLJCSection QLJCSection
        {
            set{_qljcSection = value;}
            get { return _qljcSection; }
        }
    }
}
