/*
 * Describes a T-shaped section whose web ends in a wider bottom block, set by eleven dimensions,
 * and builds its outline. The dimensions come from defaults or are read back by index from an
 * outline ordered as GetRingList makes it. GetRingList builds one fifteen-point ring that starts
 * at the top centre, runs down the left side, round the bottom block and up the right side, then
 * sets the base-class centres and widths. Only H also updates the base-class section height.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.ComponentModel;

namespace BRD
{
    [Serializable]
    class ClTSection_Hoof : Section
    {
        #region 字段
        /// <summary>
        /// Horizontal run of the left flange underside, from c to d in GetRingList.
        /// </summary>
        private float _x1;
        //T型下底到竖筋
        private float _x2;
        //T型竖筋宽度
        private float _x3;
        //T型上底到竖筋
        private float _x4;
        //T型上部宽
        private float _x5;
        /// <summary>
        /// Width of the bottom block, from h to m.
        /// </summary>
        private float _x6;
        //T型总高度
        private float _y1;
        //T型上肢高度
        private float _y2;
        /// <summary>
        /// Vertical drop of the sloped step from d to e, and from s to t.
        /// </summary>
        private float _y3;
        //T型下颈高度
        private float _y4;
        //T型下肢高度
        private float _y5;
        #endregion
        /// <summary>
        /// The defaults give a 2.24 wide top (0.62+0.4+0.2+0.4+0.62), a 0.2 wide web and a 0.4 wide
        /// bottom block, 2.2 tall in all.
        /// </summary>
        public ClTSection_Hoof()
            : base()
        {
            this._x0 = 0;
            this._x1 = 0.62f;
            this._x2 = 0.4f;
            this._x3 = 0.2f;
            this._x4 = 0.4f;
            this._x5 = 0.62f;
            this._x6 = 0.4f;
            this._y0 = 0;
            this._y1 = 2.2f;
            this._y2 = 0.1f;
            this._y3 = 0.1f;
            this._y4 = 0.2f;
            this._y5 = 0.2f;
            this.type = "T型2";
            _hOfSection = _y1;
        }

        private float[] x = new float[7];
        private float[] y = new float[6];
        /// <summary>
        /// Index map: 0 a, 2 c, 3 d, 4 e, 6 g, 7 h, 8 m, 9 q, 10 r, 11 s, 12 t, 13 u. The web width
        /// is s.x-e.x and _y1 is a.y-h.y. When a side's step points share an x, a copy is inserted
        /// into the caller's list to keep these indices aligned.
        /// </summary>
        public ClTSection_Hoof(List<Point3D> list)
        {
            if (list[3].x == list[4].x) list.Insert(3, list[3]);
            if (list[list.Count - 3].x == list[list.Count - 4].x) list.Insert(list.Count - 3, list[list.Count - 3]);

            _x0 = 0;
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[11].x - list[4].x;
            _x4 = list[12].x - list[11].x;
            _x5 = list[13].x - list[12].x;
            _x6 = list[8].x - list[7].x;
            _y0 = 0;
            _y1 = list[0].y - list[7].y;
            _y2 = list[1].y - list[2].y;
            _y3 = list[3].y - list[4].y;
            _y4 = list[10].y - list[9].y;
            _y5 = list[6].y - list[7].y;
            type = "T型2";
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
        public float BW
        {
            get { return _x6; }
            set { _x6 = value; }
        }
        [Category("Geometry")]
        public float H
        {
            get { return _y1; }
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
        [Category("Geometry")]
        public float H4
        {
            get { return _y4; }
            set { _y4 = value; }
        }
        /// <summary>
        /// H3 maps to _y5, the bottom block height from g down to h, while H4 maps to _y4, the
        /// taper.
        /// </summary>
        [Category("Geometry")]
        public float H3
        {
            get { return _y5; }
            set { _y5 = value; }
        }
        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());
            Point3D a = new Point3D(0.0f, _y1, 0.0f);
            // b sits _x1+_x2 plus half the web left of a, so the web is centred on x = 0. The top
            // is symmetric only when _x1+_x2 equals _x4+_x5.
            Point3D b = a + new Point3D(-(_x1 + _x2 + _x3 / 2), 0, 0);
            Point3D c = b + new Point3D(0, -_y2, 0);
            Point3D d = c + new Point3D(_x1, 0, 0);
            Point3D e = d + new Point3D(_x2, -_y3, 0);
            // f lands at y = _y4+_y5, and g then steps out by half the width difference to g.x =
            // -_x6/2. With the defaults, e(-0.1,2.0), f(-0.1,0.4), g(-0.2,0.2), h(-0.2,0),
            // m(0.2,0), r(0.1,0.4), v(1.12,2.2).
            Point3D f = e + new Point3D(0, -(_y1 - _y2 - _y3 - _y4 - _y5), 0);
            Point3D g = f + new Point3D(-(_x6 - _x3) / 2, -_y4, 0);
            Point3D h = g + new Point3D(0, -_y5, 0);
            Point3D m = h + new Point3D(_x6, 0, 0);
            Point3D q = m + new Point3D(0, _y5, 0);
            Point3D r = q + new Point3D(-(_x6 - _x3) / 2, _y4, 0);
            Point3D s = r + new Point3D(0, _y1 - _y2 - _y3 - _y4 - _y5, 0);
            Point3D t = s + new Point3D(_x4, _y3, 0);
            Point3D u = t + new Point3D(_x5, 0, 0);
            Point3D v = u + new Point3D(0, _y2, 0);
            ringPtList[0].Add(a);
            ringPtList[0].Add(b);
            ringPtList[0].Add(c);
            ringPtList[0].Add(d);
            ringPtList[0].Add(e);
            ringPtList[0].Add(f);
            ringPtList[0].Add(g);
            ringPtList[0].Add(h);
            ringPtList[0].Add(m);
            ringPtList[0].Add(q);
            ringPtList[0].Add(r);
            ringPtList[0].Add(s);
            ringPtList[0].Add(t);
            ringPtList[0].Add(u);
            ringPtList[0].Add(v);
            // With the defaults the top width is 2.24, the bottom width is 0.4 and the bottom
            // centre is (0,0).
            this.ptTopCenter = a;
            this.ptBottomCenter = Point3D.CenterPt(h, m);
            this.topMaxWidth = v.x - b.x;
            this.bottomMaxWidth = m.x - h.x;
        }
    }
}
