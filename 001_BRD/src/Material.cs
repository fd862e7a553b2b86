/*
 * Holds a material's elastic modulus, bulk density, name, standard and numeric ID, with a copy
 * method that accepts null and a comparison of values.
 */
using System;

namespace BRD
{
    [Serializable]
    public class Material
    {
        protected float _elasticModulus;
        protected float _bulkDensity;
        protected string _name;
        protected string _standard;
        protected int _materialID;
        /// <summary>
        /// MaterialID stays at 0 here and has to be set through the property afterwards.
        /// </summary>
        public Material(float elasticModulus, float bulkDensity, string name, string standard)
        {
            _elasticModulus = elasticModulus;
            _bulkDensity = bulkDensity;
            _name = name;
            _standard = standard;
        }
        public Material()
        {
            _elasticModulus = 0;
            _bulkDensity = 0;
            _materialID = 0;
            _name = "";
            _standard = "";
        }
       
        /// <summary>
        /// Returns a new instance with all five fields copied, or null for a null input, so edits
        /// to the copy leave the source unchanged.
        /// </summary>
        public static Material Clone(Material m)
        {
            if (m == null)
            {
                return null;
            }
            else
            {
                Material material = new Material();
                material._bulkDensity = m._bulkDensity;
                material._elasticModulus = m._elasticModulus;
                material._materialID = m._materialID;
                material._name = m._name;
                material._standard = m._standard;
                return material;
            }
        }
        /// <summary>
        /// Compares density, modulus, name and standard with exact ==, ignoring MaterialID, so
        /// materials that differ only in ID count as equal. A null argument throws
        /// NullReferenceException.
        /// </summary>
        public bool Equal(Material material)
        {
            if (_bulkDensity == material.BulkDensity && _elasticModulus == material.ElasticModulus && _name == material.Name&&_standard == material.Standard)
            {
                return true;
            }
            else
                return false;
        }
        /// <summary>
        /// For ID 3 and name "concrete", this returns "3:concrete".
        /// </summary>
        public string GetID_Name()
        {
            return MaterialID.ToString() + ":" + Name;
        }
        public float ElasticModulus
        {
            set { _elasticModulus = value; }
            get { return _elasticModulus; }
        }
        public float BulkDensity
        {
            set { _bulkDensity = value; }
            get { return _bulkDensity; }
        }
        public string Name
        {
            set { _name = value; }
            get { return _name; }
        }
        public string Standard
        {
            set { _standard = value; }
            get { return _standard; }
        }
        public int MaterialID
        {
            set { _materialID = value; }
            get { return _materialID; }
        }
    }
}
