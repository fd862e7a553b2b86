/*
 * Describes a solid rectangular section by its width and height and builds its outline. The
 * dimensions come from defaults, 2 wide and 1.2 tall, or are read back from an outline.
 * GetRingList makes a five-point ring that starts at the top centre and sets the base-class
 * centres and widths. H keeps the base-class height in step.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.ComponentModel;

namespace BRD
{
    [Serializable]
    class OthSectionRectAngle : Section
    {
        #region 字段
        //矩形宽度
        private float _x1;
        //矩形高度
        private float _y1;
        #endregion
        public OthSectionRectAngle()
            : base()
        {
            this._x0 = 0;
            this._x1 = 2;
            this._y0 = 0;
            this._y1 = 1.2f;
            this.type = "矩形";
            _hOfSection = _y1;
        }
        /// <summary>
        /// Expects GetRingList's order: the width is d.x - c.x at indices 3 and 2, and the height
        /// is b.y - c.y at indices 1 and 2.
        /// </summary>
        public OthSectionRectAngle(List<Point3D> list)
        {
            _x0 = 0;
            _x1 = list[3].x - list[2].x;
            _y0 = 0;
            _y1 = list[1].y - list[2].y;
            type = "矩形";
            _hOfSection = _y1;
        }
        [Category("Geometry")]
        public float B
        {
            get
            {
                return _x1;
            }
            set
            {
                _x1 = value;
            }
        }
        [Category("Geometry")]
        public float H
        {
            get { return _y1; }
            set { _y1 = value; _hOfSection = value; }
        }
        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());
            Point3D a = new Point3D(0.0f, _y1, 0.0f);
            Point3D b = a + new Point3D(-_x1 / 2, 0, 0);
            // With the defaults, b(-1,1.2), c(-1,0), d(1,0), e(1,1.2), so both widths are 2 and
            // the bottom centre is (0,0).
            Point3D c = b + new Point3D(0, -_y1, 0);
            Point3D d = c + new Point3D(_x1, 0, 0);
            Point3D e = d + new Point3D(0, _y1, 0);
            ringPtList[0].Add(a);
            ringPtList[0].Add(b);
            ringPtList[0].Add(c);
            ringPtList[0].Add(d);
            ringPtList[0].Add(e);
            this.ptTopCenter = a;
            this.ptBottomCenter = Point3D.CenterPt(c, d);
            this.topMaxWidth = e.x - b.x;
            this.bottomMaxWidth = d.x - c.x;
        }
    }
}
