/*
 * Describes a section whose left side steps in through two chamfers from a top of width TW down to
 * a base of width BW on y = 0, whose right side rises straight and then flares out by e, and which
 * holds a circular hole of radius R. GetRingList builds the outline ring and the hole ring from
 * the dimensions and sets the centre points and widths. The list constructor reads the dimensions
 * back from points given in that same order.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;

namespace BRD
{
    [Serializable]
    class HolSectionC : Section
    {
        private float _x1, _x2, _x3, _x4, _x5, _x6, _x7;
        private float _y1, _y2, _y3, _y4, _y5, _y6, _y7;

        private double angle;
        /// <summary>
        /// Sets the hole's resolution; the list constructor's fixed indices assume 12.
        /// </summary>
        private int circlePoints = 12;
        public HolSectionC()
        {
            _x0 = 0;
            _x1 = 0.9f;
            _x2 = 1.145f;
            _x3 = 0.05f;
            _x4 = 0.1f;
            _x5 = 0.313f;
            _x6 = 0.25f;
            _x7 = 0.15f;
            _y0 = 0;
            _y1 = 0.99f;
            _y2 = 0.10f;
            _y3 = 0.05f;
            _y4 = 0.05f;
            _y5 = 0.20f;
            _y6 = 0.10f;
            _y7 = 0.05f;
            this.type = "类型3";
            _hOfSection = _y1;
        }

        /// <summary>
        /// Expects the 10 outline points followed by the 12 hole points as GetRingList emits them,
        /// so at least 20; for example R is half of the hole's top (list[10]) minus its bottom
        /// (list[16]), and W is the base's right x minus the hole's rightmost point, list[19].
        /// </summary>
        public HolSectionC(List<Point3D> list)
        {
            _x0 = 0;
            _x1 = list[6].x - list[5].x;//BW
            _x2 = list[6].x - list[1].x;//TW
            _x3 =  list[1].x - list[2].x;//a
            _x4 =   list[3].x - list[4].x;//c
            _x5 = (list[10].y - list[16].y) / 2;//R
            _x6 =  list[8].x - list[7].x;//e
            _x7 =  list[6].x - list[19].x;//W

            _y0 = 0;
            _y1 = list[0].y - list[5].y;//H
            _y2 = list[4].y - list[5].y;//H1
            _y3 = list[1].y - list[2].y;//b
            _y4 = list[3].y - list[4].y;//d
            _y5 = list[16].y - list[5].y;//H2
            _y6 = list[9].y - list[8].y;//h
            _y7 = list[8].y - list[7].y;//f

            this.type = "类型3";
            _hOfSection = _y1;
        }

        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());

            // With the defaults (BW 0.9, TW 1.145, a 0.05, c 0.1, H 0.99, H1 0.1, b 0.05, d 0.05,
            // e 0.25, H2 0.1, f 0.05): corner0 (-0.695, 0.99), corner2 reduces to (-BW/2 + c, H1 +
            // d) = (-0.35, 0.15), corner4 (-0.45, 0), corner5 (0.45, 0), corner7 (0.7, 0.89),
            // corner8 (0.7, 0.99).
            Point3D corner0 = new Point3D(_x1 / 2 - _x2, _y1, 0);
            Point3D corner1 = corner0 + new Point3D(-_x3, -_y3, 0);
            Point3D corner2 = corner1 + new Point3D(_x2 + _x3 - _x1 + _x4, -(_y1 - _y2 - _y3 - _y4), 0);
            Point3D corner3 = corner2 + new Point3D(-_x4, -_y4, 0);
            Point3D corner4 = corner3 + new Point3D(0, -_y2, 0);
            Point3D corner5 = corner4 + new Point3D(_x1, 0, 0);
            Point3D corner6 = corner5 + new Point3D(0, _y1 - _y6 - _y7, 0);
            Point3D corner7 = corner6 + new Point3D(_x6, _y7, 0);
            Point3D corner8 = corner7 + new Point3D(0, _y6, 0);

            // The ring starts at the top centre and closes along the top edge from corner8 back to
            // that point.
            ringPtList[0].Add(new Point3D(0, _y1, 0));
            ringPtList[0].Add(corner0);
            ringPtList[0].Add(corner1);
            ringPtList[0].Add(corner2);
            ringPtList[0].Add(corner3);
            ringPtList[0].Add(corner4);
            ringPtList[0].Add(corner5);
            ringPtList[0].Add(corner6);
            ringPtList[0].Add(corner7);
            ringPtList[0].Add(corner8);

            ringPtList.Add(new List<Point3D>());
            // The hole's centre is at (BW/2 - W - R, H4 + R), so its right edge lies W inside the
            // right face at x = BW/2 and its bottom sits at H4; points run anticlockwise from the
            // top. The defaults put the centre at (-0.013, 0.513).
            for (int i = 0; i < circlePoints; i++)
            {
                angle = 2 * Math.PI * i / circlePoints + Math.PI / 2;
                ringPtList[1].Add(new Point3D(
                    _x1 / 2 - _x7 - _x5 + _x5 * (float)Math.Cos(angle),
                    _y5 + _x5 + _x5 * (float)Math.Sin(angle), 0));
            }

            ptTopCenter = new Point3D(0, _y1, 0);
            ptBottomCenter = Point3D.CenterPt(corner5, corner4);

            // The top width runs from corner0 to the outer tip corner8, including the overhang e.
            topMaxWidth = corner8.x - corner0.x;
            bottomMaxWidth = corner5.x - corner4.x;
        }

        #region 属性
        [CategoryAttribute("Geometry")]
        public float BW
        {
            get { return _x1; }
            set { _x1 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float TW
        {
            get { return _x2; }
            set { _x2 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float a
        {
            get { return _x3; }
            set { _x3 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float c
        {
            get { return _x4; }
            set { _x4 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float R
        {
            get { return _x5; }
            set { _x5 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float e
        {
            get { return _x6; }
            set { _x6 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float W
        {
            get { return _x7; }
            set { _x7 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float H
        {
            get { return _y1; }
            // Setting H also updates _hOfSection.
            set { _y1 = value; _hOfSection = value; }
        }

        [CategoryAttribute("Geometry")]
        public float H1
        {
            get { return _y2; }
            set { _y2 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float b
        {
            get { return _y3; }
            set { _y3 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float d
        {
            get { return _y4; }
            set { _y4 = value; }
        }

        /// <summary>
        /// H4 holds _y5, the hole's bottom height; H2 is _y6 and f is _y7, the vertical extents of
        /// the right-hand flare.
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H4
        {
            get { return _y5; }
            set { _y5 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float H2
        {
            get { return _y6; }
            set { _y6 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float f
        {
            get { return _y7; }
            set { _y7 = value; }
        }
        #endregion
    }
}
