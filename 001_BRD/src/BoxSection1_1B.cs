/*
 * Describes a box section with one cell by six widths and three heights, taken either from
 * defaults or measured from a point list. GetRingList turns them into an outer ring of eleven
 * points and an inner ring of four points, then sets the top and bottom centers and widths. The
 * outer ring runs from the top center leftward, down the left web to the bottom slab and up the
 * right side. The inner opening is offset inward by _x6 from the top-slab corners.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.Xml.Serialization;
using System.ComponentModel;

namespace BRD
{
    /// <summary>
    /// 重载箱形截面
    /// </summary>
    [Serializable]
    class BoxSection1_1B : Section
    {
        private float _x1;
        private float _x2;
        private float _x3;
        private float _x4;
        private float _x5;
        private float _x6;

        private float _y1;
        private float _y2;
        private float _y3;

        public BoxSection1_1B()
        {
            _x0 = 0;
            _x1 = 3;
            _x2 = 1;
            _x3 = 5;
            _x4 = 1;
            _x5 = 3;
            _x6 = (float)0.4;

            _y0 = 0;
            _y1 = 4;
            _y2 = (float)0.4;
            _y3 = (float)0.6;

            type = "单箱单室2";
            _hOfSection = _y1;
        }

        /// <summary>
        /// The list is read in the order GetRingList produces: list[k] for k from 1 to 10 stands
        /// for the (k+1)-th outer point and list[11] for the first inner point, so at least twelve
        /// points are needed. For example, _x1 = list[3].x - list[2].x is the run from the third to
        /// the fourth outer point.
        /// </summary>
        public BoxSection1_1B(List<Point3D> list)
        {
            _x0 = 0;
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[6].x - list[5].x;
            _x4 = list[8].x - list[7].x;
            _x5 = list[9].x - list[8].x;
            _x6 = list[11].x - list[3].x;

            _y0 = 0;
            _y1 = list[1].y - list[5].y;
            _y2 = list[1].y - list[2].y;
            // Rounds the top-slab depth to four decimals, so a float difference such as 0.40000004
            // becomes 0.4.
            _y2 = Convert.ToSingle(Math.Round(_y2, 4));
            _y3 = list[4].y - list[5].y;
            type = "单箱单室2";
            _hOfSection = _y1;
        }

        #region 基本属性：1.先给基本截面的属性，2.界面添加


        [CategoryAttribute("Geometry")]
        public float C1
        {
            set { _x1 = value; }
            get { return _x1; }
        }
        [CategoryAttribute("Geometry")]
        public float B1
        {
            set { _x2 = value; }
            get { return _x2; }
        }
        [CategoryAttribute("Geometry")]
        public float BW
        {
            set { _x3 = value; }
            get { return _x3; }
        }
        [CategoryAttribute("Geometry")]
        public float B2
        {
            set { _x4 = value; }
            get { return _x4; }
        }
        [CategoryAttribute("Geometry")]
        public float C2
        {
            set { _x5 = value; }
            get { return _x5; }
        }
        [CategoryAttribute("Geometry")]
        public float W
        {
            set { _x6 = value; }
            get { return _x6; }
        }
        [CategoryAttribute("Geometry")]
        public float H
        {
            // Height is the only setter that also updates _hOfSection; the other properties change
            // only the ring built by the next GetRingList.
            set { _y1 = value; _hOfSection = value; }
            get { return _y1; }
        }
        [CategoryAttribute("Geometry")]
        public float H1
        {
            set { _y2 = value; }
            get { return _y2; }
        }
        [CategoryAttribute("Geometry")]
        public float H2
        {
            set { _y3 = value; }
            get { return _y3; }
        }

        #endregion


        #region 建立模型
        public override void GetRingList()//读者可仿此编程
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());

            Point3D pt1 = new Point3D(0, _y1, 0);
            // pt1 sits at x = 0 and pt2 at -(_x1 + _x2 + _x3/2), so the ring is centered on the
            // bottom slab. With the defaults pt2.x = -6.5 and pt11.x = _x3/2 + _x4 + _x5 = 6.5,
            // giving topMaxWidth 13 and bottomMaxWidth 5. The shape is symmetric only when _x4
            // equals _x2 and _x5 equals _x1.
            Point3D pt2 = pt1 + new Point3D(-(_x1 + _x2 + _x3 / 2), 0, 0);
            Point3D pt3 = pt2 + new Point3D(0, -_y2, 0);
            Point3D pt4 = pt3 + new Point3D(_x1, 0, 0);
            Point3D pt5 = pt4 + new Point3D(_x2, -(_y1 - _y2 - _y3), 0);
            Point3D pt6 = pt5 + new Point3D(0, -_y3, 0);
            Point3D pt7 = pt6 + new Point3D(_x3, 0, 0);
            Point3D pt8 = pt7 + new Point3D(0, _y3, 0);
            Point3D pt9 = pt8 + new Point3D(_x4, (_y1 - _y2 - _y3), 0);
            Point3D pt10 = pt9 + new Point3D(_x5, 0, 0);
            Point3D pt11 = pt10 + new Point3D(0, _y2, 0);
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

            //*******按照设计定义******
            Point3D pt100 = pt4 + new Point3D(_x6, 0, 0);
            // The inner ring repeats the outer web slopes, so its bottom edge lies at height _y3
            // on the bottom slab and is _x3 - 2 * _x6 wide (4.2 with the defaults).
            Point3D pt200 = pt100 + new Point3D(_x2, -(_y1 - _y2 - _y3), 0);
            Point3D pt300 = pt200 + new Point3D(_x3 - 2 * _x6, 0, 0);
            Point3D pt400 = pt300 + new Point3D(_x4, (_y1 - _y2 - _y3), 0);

            ringPtList[1].Add(pt100);
            ringPtList[1].Add(pt200);
            ringPtList[1].Add(pt300);
            ringPtList[1].Add(pt400);

            ptTopCenter = pt1;
            ptBottomCenter = Point3D.CenterPt(pt6, pt7);

            topMaxWidth = (pt11.x - pt2.x);
            bottomMaxWidth = (pt7.x - pt6.x);
        }
        #endregion
    }
}
