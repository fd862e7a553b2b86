/*
 * Describes a T-shaped cross-section with eight dimensions and builds its outline from them. The
 * dimensions come from fixed defaults or are read back by index from an outline point list.
 * GetRingList turns them into one eleven-point ring that starts at the top centre, runs down the
 * left side, across the web foot and up the right side, then sets the base-class centres and
 * widths.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.ComponentModel;

namespace BRD
{
    [Serializable]
    class ClTSection : Section
    {
        #region 字段
        //T型下底到竖筋(外)
        private float _x1;
        //T型下底到竖筋(内)
        private float _x2;
        //T型竖筋宽度
        private float _x3;
        //T型上底到竖筋(内)
        private float _x4;
        //T型上底到竖筋(外)
        private float _x5;
        //T型总高度
        private float _y1;
        //T型上肢高度
        private float _y2;
        /// <summary>
        /// Vertical drop of the sloped step from the flange underside to the web top, used on both
        /// sides.
        /// </summary>
        private float _y3;
        #endregion
        /// <summary>
        /// The defaults give a 2.2 wide top (0.6+0.25+0.5+0.25+0.6) over a 0.5 wide web, 1.8 tall
        /// in all.
        /// </summary>
        public ClTSection()
            : base()
        {
            this._x0 = 0;
            this._x1 = 0.6f;
            this._x2 = 0.25f;
            this._x3 = 0.5f;
            this._x4 = 0.25f;
            this._x5 = 0.6f;
            this._y0 = 0;
            this._y1 = 1.8f;
            this._y2 = 0.12f;
            this._y3 = 0.16f;
            this.type = "T型1";
            _hOfSection = _y1;
        }
        /// <summary>
        /// Indices follow GetRingList's order (1 b, 2 c, 3 d, 4 e, 5 f, 6 g, 7 h, 8 i, 9 j). When
        /// the two points at a side's step share an x, a copy of one of them is inserted so that
        /// the later indices still line up. This insert changes the caller's list.
        /// </summary>
        public ClTSection(List<Point3D> list)
        {
            if (list[3].x == list[4].x) list.Insert(3, list[3]);
            if (list[list.Count - 3].x == list[list.Count - 4].x) list.Insert(list.Count - 3, list[list.Count - 3]);
            _x0 = 0;
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[6].x - list[5].x;
            _x4 = list[8].x - list[7].x;
            _x5 = list[9].x - list[8].x;
            _y0 = 0;
            _y1 = list[1].y - list[5].y;
            _y2 = list[1].y - list[2].y;
            _y3 = list[3].y - list[4].y;
            type = "T型1";
            _hOfSection = _y1;
        }
        [Category("Geometry")]
        public float B1
        {
            get { return _x1; }
            set { _x1 = value; }
        }
        [Category("Geometry")]
        public float B2
        {
            get { return _x2; }
            set { _x2 = value; }
        }
        [Category("Geometry")]
        public float B3
        {
            get { return _x3; }
            set { _x3 = value; }
        }
        [Category("Geometry")]
        public float B4
        {
            get { return _x4; }
            set { _x4 = value; }
        }
        [Category("Geometry")]
        public float B5
        {
            get { return _x5; }
            set { _x5 = value; }
        }
        [Category("Geometry")]
        public float H
        {
            get { return _y1; }
            // Only the total height also updates the base-class section height.
            set { _y1 = value; _hOfSection = value; }
        }
        [Category("Geometry")]
        public float H1
        {
            get { return _y2; }
            set { _y2 = value; }
        }
        [Category("Geometry")]
        public float H2
        {
            get { return _y3; }
            set { _y3 = value; }
        }
        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());
            Point3D a = new Point3D(0.0f, _y1, 0.0f);
            // b starts half the summed width left of a, so the right side mirrors the left only
            // when _x1+_x2 equals _x4+_x5.
            Point3D b = a + new Point3D(-(_x1 + _x2 + _x3 +_x4 + _x5) / 2, 0, 0);
            Point3D c = b + new Point3D(0, -_y2, 0);
            Point3D d = c + new Point3D(_x1, 0, 0);
            Point3D e = d + new Point3D(_x2, -_y3, 0);
            // f lands on y = 0 because e.y is _y1-_y2-_y3. With the defaults, b(-1.1,1.8),
            // c(-1.1,1.68), d(-0.5,1.68), e(-0.25,1.52), f(-0.25,0), g(0.25,0).
            Point3D f = e + new Point3D(0, -(_y1 - _y2 - _y3), 0);
            Point3D g = f + new Point3D(_x3, 0, 0);
            Point3D h = g + new Point3D(0, _y1 - _y2 - _y3, 0);
            Point3D i = h + new Point3D(_x4, _y3, 0);
            Point3D j = i + new Point3D(_x5, 0, 0);
            Point3D k = j + new Point3D(0, _y2, 0);
            ringPtList[0].Add(a);
            ringPtList[0].Add(b);
            ringPtList[0].Add(c);
            ringPtList[0].Add(d);
            ringPtList[0].Add(e);
            ringPtList[0].Add(f);
            ringPtList[0].Add(g);
            ringPtList[0].Add(h);
            ringPtList[0].Add(i);
            ringPtList[0].Add(j);
            ringPtList[0].Add(k);
            // With the defaults the top width is 2.2, the bottom width is 0.5 and the bottom
            // centre is (0,0).
            this.ptTopCenter = a;
            this.ptBottomCenter = Point3D.CenterPt(f, g);
            this.topMaxWidth = k.x - b.x;
            this.bottomMaxWidth = g.x - f.x;
        }
    }
}
