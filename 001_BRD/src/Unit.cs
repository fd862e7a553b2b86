/*
 * Holds the data for one element of the model between an i end and a j end: end points, top and
 * bottom centre points, end sections and materials, end IDs, a volume, label positions, length and
 * colour. The constructor gives every reference field a new empty object except _iPt and _jPt. The
 * material setters turn null into a new Material, so both end materials are never null. All other
 * properties are plain get/set over their fields.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 单元类
    /// </summary>
    [Serializable]
    public class Unit
    {
        #region 复杂属性
        private int _UnitID;/*单元的编号*/
        private Point3D _iTopCenterPt;/*i端中心顶部节点*/
        private Point3D _iBottomCenterPt;/*i端中心底部节点*/
        private Point3D _jTopCenterPt;/*j端中心顶部节点*/
        private Point3D _jBottomCenterPt;/*j端中心底部节点*/
        private Face _iSection;/*i端截面*/
        private Face _jSection;/*j端截面*/
        private QLJCSection _iQLJCSection;/*i端桥梁检测设计截面*/
        private QLJCSection _jQLJCSection;/*j端桥梁检测设计截面*/
        private Material _iXLMaterial;/*i端截面材料*/
        private Material _jXLMaterial;/*j端截面材料*/
        private int _iID;/*i端截面的单元ID*/
        private int _jID;/*j端截面的单元ID*/
        /// <summary>
        /// i端的单元中心点坐标
        /// </summary>
        private Point3D _iPt;
        /// <summary>
        /// j端的单元中心点坐标
        /// </summary>
        private Point3D _jPt;

        private List<Point3D> _iPts;
        private List<Point3D> _jPts;
        private Point3D _labelPt;/*单元的标签位置坐标，也就是放在模型中的文本的位置*/
        private List<Point3D> _labelPts;

        private Volume _unitVolume;/*拉伸体（单元的体积内容信息）*/
        private float _length;/*单元长度*/

        /// <summary>
        /// These two are public fields, not properties. The constructor starts them at one layer
        /// with zero spacing.
        /// </summary>
        public int countOfVolume;/*体积层数*/
        public float distanceOfVolume;/*每一体积层的距离*/
        private Color _color;/*颜色*/
        #endregion

        #region 属性
        public int UnitID { get { return _UnitID; } set { _UnitID = value; } }
        public Point3D iTopCenterPt { get { return _iTopCenterPt; } set { _iTopCenterPt = value; } }
        public Point3D iBottomCenterPt { get { return _iBottomCenterPt; } set { _iBottomCenterPt = value; } }
        public Point3D jTopCenterPt { get { return _jTopCenterPt; } set { _jTopCenterPt = value; } }
        public Point3D jBottomCenterPt { get { return _jBottomCenterPt; } set { _jBottomCenterPt = value; } }

        public Face iSection { get { return _iSection; } set { _iSection = value; } }
        public Face jSection { get { return _jSection; } set { _jSection = value; } }
        public QLJCSection iQLJCSection { get { return _iQLJCSection; } set { _iQLJCSection = value; } }
        public QLJCSection jQLJCSection { get { return _jQLJCSection; } set { _jQLJCSection = value; } }

        /// <summary>
        /// Assigning null stores a fresh default Material instead, so reading iXLMaterial or
        /// jXLMaterial never returns null.
        /// </summary>
        public Material iXLMaterial { get { return _iXLMaterial; } set { if (value == null) _iXLMaterial = new Material(); else _iXLMaterial = value; } }
        public Material jXLMaterial { get { return _jXLMaterial; } set { if (value == null) _jXLMaterial = new Material(); else _jXLMaterial = value; } }
        public int iID { get { return _iID; } set { _iID = value; } }
        public int jID { get { return _jID; } set { _jID = value; } }
        /// <summary>
        /// _iPt and _jPt are not set in the constructor, so they hold their type's default until
        /// assigned.
        /// </summary>
        public Point3D iPt { get { return _iPt; } set { _iPt = value; } }
        public Point3D jPt { get { return _jPt; } set { _jPt = value; } }

        public List<Point3D> iPts { get { return _iPts; } set { _iPts = value; } }
        public List<Point3D> jPts { get { return _jPts; } set { _jPts = value; } }
        public Point3D LablePt { get { return _labelPt; } set { _labelPt = value; } }
        public List<Point3D> LablePts { get { return _labelPts; } set { _labelPts = value; } }
        public Volume UnitVolume { get { return _unitVolume; } set { _unitVolume = value; } }

        /// <summary>
        /// Length is not computed in this class. It holds whatever a caller assigns, and 0 until
        /// then.
        /// </summary>
        public float Length { get { return _length; } set { _length = value; } }

        public Color Color { get { return _color; } set { _color = value; } }
        #endregion
        
        #region 构造方法
        /// <summary>
        /// 该方法就是unit类的构造方法
        /// </summary>
        public Unit()
        {
            // The lists start empty, and the points, faces, sections, materials and volume start
            // as new default objects, so a fresh Unit can be read without null checks on these
            // members.
            _iTopCenterPt = new Point3D();
            _iBottomCenterPt = new Point3D();
            _jTopCenterPt = new Point3D();
            _jBottomCenterPt = new Point3D();
            _labelPt = new Point3D();
            _iSection = new Face();
            _jSection = new Face();
            _iQLJCSection = new QLJCSection();
            _jQLJCSection = new QLJCSection();
            _iXLMaterial = new Material();
            _jXLMaterial = new Material();
            _labelPt = new Point3D();
            _unitVolume = new Volume();
            countOfVolume = 1;
            distanceOfVolume = 0;
            _iPts = new List<Point3D>();
            _jPts = new List<Point3D>();
            _labelPts = new List<Point3D>();
        }
        #endregion
    }
}
