/*
 * Describes a box cross-section with two inner cells through eleven horizontal (_x) and eleven
 * vertical (_y) dimensions, each exposed by a Geometry-category property. One constructor takes
 * fixed defaults. The other recovers every dimension from a flat list of outline points whose
 * order matches the points GetRingList produces: list[k] is pt(k+1), with the outer ring first,
 * then the left cell, then the right cell. GetRingList turns the dimensions back into three point
 * rings and fills the base-class outputs: the top and bottom centre points and the top and bottom
 * widths.
 */
using Geometry;
using System;
using System.Collections.Generic;

namespace BRD
{
    [Serializable]
    class BoxSection1_2A : Section
    {
        #region Fields
        /// <summary>
        /// _x1.._x11 back, in order, DL, CL, B1, BW, B2, CR, DR, a, c, W1, W2.
        /// </summary>
        float _x1;//Group 1 of x
        float _x2;
        float _x3;
        float _x4;
        float _x5;
        float _x6;
        float _x7;
        float _x8;
        float _x9;
        float _x10;
        float _x11;
        /// <summary>
        /// _y1.._y11 back, in order, H, H1, H2, H3, DS, H4, H5, H6, DX, b, d.
        /// </summary>
        float _y1;//Group 1 of y
        float _y2;
        float _y3;
        float _y4;
        float _y5;
        float _y6;
        float _y7;
        float _y8;
        float _y9;
        float _y10;
        float _y11;
        #endregion
        #region Constructors
        /// <summary>
        /// Defaults describe a section 5 high, 16 wide at the top and 8 wide at the bottom.
        /// </summary>
        public BoxSection1_2A()
            : base()
        {
            _x0 = 0;
            _x1 = 1f;
            _x2 = 2f;
            _x3 = 1f;
            _x4 = 8f;
            _x5 = 1f;
            _x6 = 2f;
            _x7 = 1f;
            _x8 = .5f;
            _x9 = .5f;
            _x10 = .6f;
            _x11 = .6f;
            _y0 = 0;
            _y1 = 5f;
            _y2 = .45f;
            _y3 = .75f;
            _y4 = .75f;
            _y5 = .75f;
            _y6 = .75f;
            _y7 = .75f;
            _y8 = .45f;
            _y9 = .6f;
            _y10 = .5f;
            _y11 = .5f;
            // Both constructors set the same fixed type label, and both start _hOfSection equal to
            // H.
            type = "单箱双室";
            _hOfSection = _y1;
        }
        /// <summary>
        /// Needs at least 21 points in GetRingList's order: list[0] is the top centre pt1,
        /// list[1..10] the rest of the outer ring, list[11..18] the left cell, list[19..20] the
        /// start of the right cell. Every dimension is a difference of coordinates, so only _x0 and
        /// _y0 depend on where the outline sits.
        /// </summary>
        public BoxSection1_2A(List<Point3D> list)
            : base()
        {
            _x0 = list[0].x;
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[5].x - list[4].x;
            _x4 = list[6].x - list[5].x;
            _x5 = list[7].x - list[6].x;
            _x6 = list[8].x - list[7].x;
            _x7 = list[9].x - list[8].x;
            _x8 = list[11].x - list[12].x;
            _x9 = list[14].x - list[13].x;
            // W1 extends the inner web face through list[12] and list[13] down to the height of
            // list[5] (corner pt6) and takes its horizontal distance from that corner. Defaults:
            // 0.286 + 0.757 × 1.1 / 2.65 = 0.6. This needs list[12] and list[13] at different
            // heights.
            _x10 = list[13].x - list[5].x + (list[13].x - list[12].x) * (list[13].y - list[5].y) / (list[12].y - list[13].y);
            // Rounds to four decimals, dropping the float error left by the slope division.
            _x10 = Convert.ToSingle(Math.Round(_x10, 4));
            _x11 = list[20].x - list[17].x;
            _y0 = list[0].y;
            _y1 = list[1].y - list[5].y;
            _y2 = list[1].y - list[2].y;
            _y3 = list[1].y - list[3].y;
            _y4 = list[3].y - list[4].y;
            // DS measures from the top centre down to the underside of the top slab at the left
            // cell.
            _y5 = list[0].y - list[11].y;
            _y6 = list[8].y - list[7].y;
            _y7 = list[10].y - list[8].y;
            _y8 = list[10].y - list[9].y;
            _y9 = list[14].y - list[5].y;
            _y10 = list[11].y - list[12].y;
            _y11 = list[13].y - list[14].y;
            type = "单箱双室";
            _hOfSection = _y1;
        }
        #endregion
        #region Method
        /// <summary>
        /// Rebuilds ringPtList on every call. pt1 sits at (0, H), so the bottom face lies at y = 0
        /// and the bottom flange spans -BW/2 to BW/2. _x0 and _y0 are not used.
        /// </summary>
        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());
            // With the defaults the outer heights run 5, 5, 4.55, 4.25, 3.5, 0, 0, 3.5, 4.25,
            // 4.55, 5. The left side applies H1, H2, H3 from the top down, and the right side
            // applies H4, H5, H6 from the bottom up, so H3 mirrors H4, H2 mirrors H5 and H1
            // mirrors H6.
            Point3D pt1 = new Point3D(0, H, 0);
            Point3D pt2 = pt1 + new Point3D(-(DL + CL + B1 + BW / 2.0f), 0, 0);
            Point3D pt3 = pt2 + new Point3D(0, -H1, 0);
            Point3D pt4 = pt3 + new Point3D(DL, -H2 + H1, 0);
            Point3D pt5 = pt4 + new Point3D(CL, -H3, 0);
            Point3D pt6 = pt5 + new Point3D(B1, H2 + H3 - H, 0);
            Point3D pt7 = pt6 + new Point3D(BW, 0, 0);
            Point3D pt8 = pt7 + new Point3D(B2, H - H4 - H5, 0);
            Point3D pt9 = pt8 + new Point3D(CR, H4, 0);
            Point3D pt10 = pt9 + new Point3D(DR, H5 - H6, 0);
            Point3D pt11 = pt10 + new Point3D(0, H6, 0);
            ringPtList[0].Add(pt1);
            ringPtList[0].Add(pt2);
            ringPtList[0].Add(pt3);
            ringPtList[0].Add(pt4);
            ringPtList[0].Add(pt5);
            ringPtList[0].Add(pt6);
            ringPtList[0].Add(pt7);
            ringPtList[0].Add(pt8);
            ringPtList[0].Add(pt9);
            ringPtList[0].Add(pt10);
            ringPtList[0].Add(pt11);

            ringPtList.Add(new List<Point3D>());
            // pt12 is chosen so that pt13 = pt12 - (a, b) lies W1 inside the extended outer web
            // line at height H - DS - b. Defaults: pt12 = (-3.971, 4.25), pt13 = (-4.471, 3.75),
            // and the outer line there is at -5.071.
            Point3D pt12 = new Point3D(-((B1 + B1 + BW) / 2.0f - a - (W1 - B1 * ((H2 + H3 - DS - b)) / (H - H2 - H3))), -DS + H, 0);
            Point3D pt13 = pt12 + new Point3D(-a, -b, 0);
            // Follows the inner web face at the same B1 slope as the outer face, dropping H - DS -
            // DX - b - d (2.65 by default) to end d above y = DX.
            Point3D pt14 = pt13 + new Point3D(B1 * (H - DS - DX - b - d) / (H - H2 - H3), -(H - DS - DX - b - d), 0);
            Point3D pt15 = pt14 + new Point3D(c, -d, 0);
            // Bottom run of a cell: take the inner width between the side webs at height DX + d,
            // remove W2 and four chamfers c, then halve. Defaults: (4.2 + 0.629) / 2 = 2.414. The
            // right cell repeats this expression, so both cells get equal bottom runs.
            Point3D pt16 = pt15 + new Point3D((BW - 4 * c - 2 * W1 - W2 + B1 * (DX + d) / (H - H2 - H3) + B2 * (DX + d) / (H - H4 - H5)) / 2.0f, 0, 0);
            Point3D pt17 = pt16 + new Point3D(c, d, 0);

            // The middle web face is vertical and rises as far as the side web fell, so pt18 is
            // level with pt13.
            Point3D pt18 = pt17 + new Point3D(0, H - DS - DX - b - d, 0);
            Point3D pt19 = pt18 + new Point3D(-a, b, 0);

            ringPtList[1].Add(pt12);
            ringPtList[1].Add(pt13);
            ringPtList[1].Add(pt14);
            ringPtList[1].Add(pt15);
            ringPtList[1].Add(pt16);
            ringPtList[1].Add(pt17);
            ringPtList[1].Add(pt18);
            ringPtList[1].Add(pt19);

            ringPtList.Add(new List<Point3D>());
            // The right cell starts from pt19, so it moves with every left-cell dimension. W2 + 2a
            // crosses both top chamfers, leaving middle-web faces W2 apart (at -0.3 and 0.3 by
            // default).
            Point3D pt20 = pt19 + new Point3D(W2 + 2 * a, 0, 0);
            Point3D pt21 = pt20 + new Point3D(-a, -b, 0);
            Point3D pt22 = pt21 + new Point3D(0, -(H - DS - DX - b - d), 0);
            Point3D pt23 = pt22 + new Point3D(c, -d, 0);
            Point3D pt24 = pt23 + new Point3D((BW - 4 * c - 2 * W1 - W2 + B1 * (DX + d) / (H - H2 - H3) + B2 * (DX + d) / (H - H4 - H5)) / 2.0f, 0, 0);
            Point3D pt25 = pt24 + new Point3D(c, d, 0);

            // Climbs the right web at the B2 slope; with the defaults pt27 = (3.971, 4.25),
            // mirroring pt12.
            Point3D pt26 = pt25 + new Point3D(B2 * ((H - DS - DX - b - d)) / (H - H5 - H4), H - DS - DX - b - d, 0);
            Point3D pt27 = pt26 + new Point3D(-a, b, 0);

            ringPtList[2].Add(pt20);
            ringPtList[2].Add(pt21);
            ringPtList[2].Add(pt22);
            ringPtList[2].Add(pt23);
            ringPtList[2].Add(pt24);
            ringPtList[2].Add(pt25);
            ringPtList[2].Add(pt26);
            ringPtList[2].Add(pt27);

            ptTopCenter = pt1;
            // (0, 0), since pt6 and pt7 lie at ±BW/2 on y = 0.
            ptBottomCenter = Point3D.CenterPt(pt6, pt7);

            // Tip to tip: DL + CL + B1 + BW + B2 + CR + DR; bottomMaxWidth then equals BW.
            topMaxWidth = pt11.x - pt2.x;

            bottomMaxWidth = pt7.x - pt6.x;
        }

        /// <summary>
        /// Each property aliases one field with no range check, so zero or negative values reach
        /// GetRingList unchanged.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DL
        {
            get { return _x1; }
            set { _x1 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float CL
        {
            get { return _x2; }
            set { _x2 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B1
        {
            get { return _x3; }
            set { _x3 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float BW
        {
            get { return _x4; }
            set { _x4 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float B2
        {
            get { return _x5; }
            set { _x5 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float CR
        {
            get { return _x6; }
            set { _x6 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float DR
        {
            get { return _x7; }
            set { _x7 = value; }
        }
        /// <summary>
        /// a and c are the horizontal sizes of each cell's top and bottom chamfers; b and d are
        /// their vertical sizes.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float a
        {
            get { return _x8; }
            set { _x8 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float c
        {
            get { return _x9; }
            set { _x9 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float W1
        {
            get { return _x10; }
            set { _x10 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float W2
        {
            get { return _x11; }
            set { _x11 = value; }
        }

        [System.ComponentModel.Category("Geometry")]
        public float H
        {
            get { return _y1; }
            // The only setter that also writes _hOfSection, keeping it equal to _y1.
            set { _y1 = value; _hOfSection = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H1
        {
            get { return _y2; }
            set { _y2 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H2
        {
            get { return _y3; }
            set { _y3 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H3
        {
            get { return _y4; }
            set { _y4 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float DS
        {
            get { return _y5; }
            set { _y5 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H4
        {
            get { return _y6; }
            set { _y6 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H5
        {
            get { return _y7; }
            set { _y7 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float H6
        {
            get { return _y8; }
            set { _y8 = value; }
        }
        /// <summary>
        /// Bottom slab thickness under the cells: pt15, pt16, pt23 and pt24 sit at y = DX.
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DX
        {
            get { return _y9; }
            set { _y9 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float b
        {
            get { return _y10; }
            set { _y10 = value; }
        }
        [System.ComponentModel.Category("Geometry")]
        public float d
        {
            get { return _y11; }
            set { _y11 = value; }
        }

        #endregion
    }
}
