/*
 * Describes a section whose outline is symmetric about x = 0, with a base of width BW on y = 0,
 * chamfered lower and upper corners and a top at height H, pierced by a vertical slot of radius R.
 * GetRingList builds the outline ring and the slot ring from the stored dimensions and sets the
 * centre points and widths. The list constructor reads the dimensions back from points given in
 * that same ring order.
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
    class HolSectionB : Section
    {
        private float _x1, _x2, _x3, _x4, _x5;
        private float _y1, _y2, _y3, _y4, _y5, _y6;

        private double angle;
        /// <summary>
        /// Even values build the slot and odd ones leave its ring empty; the list constructor's
        /// fixed indices assume 12.
        /// </summary>
        private int circlePoints = 12;

        public HolSectionB()
        {
            _x0 = 0;
            _x1 = 1.6f;
            _x2 = 1.2f;
            _x3 = 0.1f;
            _x4 = 0.3f;
            _x5 = 0.3f;
            _y0 = 0;
            _y1 = 1.2f;
            _y2 = 0.2f;
            _y3 = 0.1f;
            _y4 = 0.2f;
            _y5 = 0.2f;
            _y6 = 0.2f;
            this.type = "类型2";
            _hOfSection = _y1;
        }

        /// <summary>
        /// Expects the 11 outline points followed by the slot points, in the order GetRingList
        /// emits them, so at least 19 points, and takes each dimension as the difference of two of
        /// them; for example _y5 = list[18].y - list[5].y is the slot bottom above the base at y =
        /// 0.
        /// </summary>
        public HolSectionB(List<Point3D> list)
        {

            _x0 =  0;
            _x1 =  list[6].x - list[5].x;//BW
            _x2 =  list[10].x - list[1].x;;//TW
            _x3 =  list[1].x - list[2].x;;
            _x4 =   list[3].x - list[4].x;;
            _x5 =   list[11].y - list[14].y;;

            _y0 =  0;
            _y1 =    list[1].y - list[5].y;//H
            _y2 = list[4].y - list[5].y;
            _y3 = list[1].y - list[2].y;
            _y4 = list[3].y - list[4].y;
            _y5 =  list[18].y - list[5].y;
            _y6 = list[14].y - list[15].y;

            this.type = "类型2";
            _hOfSection = _y1;
        }

        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());

            // Traced with the defaults (BW 1.6, TW 1.2, a 0.1, c 0.3, H 1.2, H1 0.2, b 0.1, d
            // 0.2): corner0 (-0.8, 0), corner2 (0.8, 0.2), corner3 (0.5, 0.4), corner4 (0.7, 1.1),
            // corner5 (0.6, 1.2); the x step to corner4 reduces to TW/2 + a, and corner7 to
            // corner10 mirror these across x = 0.
            Point3D corner0  = new Point3D(-_x1 / 2, 0, 0);
            Point3D corner1  = corner0 + new Point3D(_x1, 0, 0);
            Point3D corner2  = corner1 + new Point3D(0, _y2, 0);
            Point3D corner3  = corner2 + new Point3D(-_x4, _y4, 0);
            Point3D corner4  = corner3 + new Point3D((_x2 + 2 * _x3 - (_x1 - 2 * _x4)) / 2, _y1 - _y2 - _y3 - _y4, 0);
            Point3D corner5  = corner4 + new Point3D(-_x3, _y3, 0);
            Point3D corner6  = corner5 + new Point3D(-_x2 / 2, 0, 0);
            Point3D corner7  = corner6 + new Point3D(-_x2 / 2, 0, 0);
            Point3D corner8  = corner7 + new Point3D(-_x3, -_y3, 0);
            Point3D corner9  = corner8 + new Point3D(_x4 - (_x1 - 2 * _x3 - _x2) / 2, -(_y1 - _y2 - _y3 - _y4), 0);
            Point3D corner10 = corner9 + new Point3D(-_x4, -_y4, 0);

            // The outline list begins at the top centre, corner6, which is also ptTopCenter.
            ringPtList[0].Add(corner6);
            ringPtList[0].Add(corner7);
            ringPtList[0].Add(corner8);
            ringPtList[0].Add(corner9);
            ringPtList[0].Add(corner10);
            ringPtList[0].Add(corner0);
            ringPtList[0].Add(corner1);
            ringPtList[0].Add(corner2);
            ringPtList[0].Add(corner3);
            ringPtList[0].Add(corner4);
            ringPtList[0].Add(corner5);

            ringPtList.Add(new List<Point3D>());
            // The slot is two half circles of radius R whose centres lie H2 apart, at heights H3 +
            // R and H3 + H2 + R. The upper arc is split across the first and third loops so the
            // ring starts at its top point (angle π/2), and the points at angles π and 2π are
            // added once per centre, giving straight sides of length H2. With 12 points this
            // yields 4 + 7 + 3 = 14 points, and the defaults make the slot span y = 0.2 to 1.0.
            if (circlePoints % 2 == 0)
            {
                for (int i = 0; i < circlePoints / 4 + 1; i++)
                {
                    angle = 2 * Math.PI * i / circlePoints + Math.PI / 2;
                    ringPtList[1].Add(new Point3D(
                        _x5 * (float)Math.Cos(angle),
                        _y5 + _y6 + _x5 + _x5 * (float)Math.Sin(angle), 0));
                }
                for (int i = circlePoints / 4; i < circlePoints * 3 / 4 + 1; i++)
                {
                    angle = 2 * Math.PI * i / circlePoints + Math.PI / 2;
                    ringPtList[1].Add(new Point3D(
                        _x5 * (float)Math.Cos(angle),
                        _y5 + _x5 + _x5 * (float)Math.Sin(angle), 0));
                }
                for (int i = circlePoints * 3 / 4; i < circlePoints; i++)
                {
                    angle = 2 * Math.PI * i / circlePoints + Math.PI / 2;
                    ringPtList[1].Add(new Point3D(
                        _x5 * (float)Math.Cos(angle),
                        _y5 + _y6 + _x5 + _x5 * (float)Math.Sin(angle), 0));
                }
            }

            ptTopCenter = corner6;
            ptBottomCenter = Point3D.CenterPt(corner0, corner1);
            // The top width is measured between the outer corners corner4 and corner8, not the
            // chamfered top edge.
            topMaxWidth = corner4.x - corner8.x;
            // This is corner1.x − corner0.x, the width of the lowest edge before its chamfers.
            bottomMaxWidth = corner1.x - corner0.x;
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
        public float H
        {
            get { return _y1; }
            // Setting H also updates _hOfSection, keeping the section height equal to the outline
            // height.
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

        [CategoryAttribute("Geometry")]
        public float H3
        {
            // H3 holds _y5, the slot's bottom height, and H2 holds _y6, the distance between the
            // slot's two arc centres.
            get { return _y5; }
            set { _y5 = value; }
        }

        [CategoryAttribute("Geometry")]
        public float H2
        {
            get { return _y6; }
            set { _y6 = value; }
        }
        #endregion
    }
}
