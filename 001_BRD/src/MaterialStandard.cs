/*
 * Holds separate lists of steel, concrete and general materials. Only the steel and concrete lists
 * are exposed, as read-only properties that return the stored list.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace BRD
{
    /// <summary>
    /// 存储钢梁钢材材料信息的类
    /// </summary>
    [Serializable()]
    public class MaterialStandard
    {
        protected List<Material> _steelList;
        protected List<Material> _concreteList;
        protected List<Material> _materialList;
        public List<Material> ConcreteList
        {
            get { return _concreteList; }
        }
        public List<Material> SteelList
        {
            get { return _steelList; }
        }

    }
}
