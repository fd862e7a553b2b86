/*
 * Builds the outline of a left-right symmetric section as point rings, centred on x = 0 with its
 * bottom edge on y = 0. The outer ring has a flat bottom of width _x1, short vertical sides,
 * slanted sides and a chamfered top of width _x2. The inner ring is a circular void of radius _x5
 * on the centre line. The float fields hold the dimensions and are edited through "Geometry"
 * properties. The list constructor reads those dimensions back from points stored in GetRingList's
 * order, and GetRingList rebuilds ringPtList and the reference points and widths from the current
 * fields.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Geometry;
namespace BRD
{
    [Serializable]
    class HolSectionD : Section
    {
        /// <summary>
        /// 底边长
        /// </summary>
        private float _x1;

        /// <summary>
        /// 顶边长
        /// </summary>
        private float _x2;

        /// <summary>
        /// 斜边水平宽度
        /// </summary>
        private float _x3;

        /// <summary>
        /// Horizontal step from pt3 inward to pt4, mirrored from pt11 to pt10; exposed as c.
        /// </summary>
        private float _x4;

        /// <summary>
        /// 半径
        /// </summary>
        private float _x5;

        /// <summary>
        /// 图形高度 H
        /// </summary>
        private float _y1;

        /// <summary>
        /// 高度 H1
        /// </summary>
        private float _y2;

        /// <summary>
        /// 高度 b
        /// </summary>
        private float _y3;

        /// <summary>
        /// 高度 d
        /// </summary>
        private float _y4;

        /// <summary>
        /// 高度 H2
        /// </summary>
        private float _y5;

        /// <summary>
        /// Scratch value for each circle vertex in GetRingList; nothing else reads it.
        /// </summary>
        private double angle;

        /// <summary>
        /// Vertex count of the circular void. With 12, vertex 6 lands at 270°, the bottom of the
        /// circle, which is where the list constructor expects list[17] to be.
        /// </summary>
        int circlePoints = 12;
        public HolSectionD()
            : base()
        {
            _x0 = 0.0f;
            //底边
            _x1 = 1.6f;
            //顶边
            _x2 = 1.2f;

            _x3 = 0.1f;
            _x4 = 0.3f;
            _x5 = 0.3f;

            _y0 = 0.0f;
            _y1 = 1.2f;
            _y2 = 0.2f;
            _y3 = 0.1f;
            _y4 = 0.2f;
            _y5 = 0.4f;

            type = "类型1";
            // _hOfSection follows the total height _y1 here and in the H setter.
            _hOfSection = _y1;
        }

        public HolSectionD(List<Point3D> list)
            : base()
        {
            _x0 = 0.0f;
            // Indices match the order GetRingList writes ring 0 (pt7..pt11, pt1..pt6) with the
            // void's points appended after index 10; list[11] is the void's top point and list[17]
            // its bottom point, six vertices on.
            _x1 = list[6].x - list[5].x;
            _x2 = list[10].x - list[1].x;
            _x3 = list[1].x - list[2].x;
            _x4 = list[3].x - list[4].x;
            _x5 = (list[11].y - list[17].y) / 2;

            _y0 = 0.0f;
            _y1 = list[1].y - list[5].y;
            _y2 = list[4].y - list[5].y;
            _y3 = list[1].y - list[2].y;
            _y4 = list[3].y - list[4].y;
            _y5 = list[17].y - list[5].y;

            type = "类型1";
            _hOfSection = _y1;

        }


        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());

            // Tracing with the defaults: pt1 (-0.8,0), pt2 (0.8,0), pt3 (0.8,0.2), pt4 (0.5,0.4),
            // pt5 (0.7,1.1), pt6 (0.6,1.2), pt7 (0,1.2). pt8 to pt11 mirror the right side.
            Point3D pt1 = new Point3D(-_x1 / 2, 0, 0);
            Point3D pt2 = pt1 + new Point3D(_x1, 0, 0);
            Point3D pt3 = pt2 + new Point3D(0, _y2, 0);
            Point3D pt4 = pt3 + new Point3D(-_x4, _y4, 0);
            // The x step reduces to pt5.x = _x2/2 + _x3 whatever _x1 and _x4 are. The y step puts
            // pt5 at height _y1 - _y3, where the top chamfer starts.
            Point3D pt5 = pt4 + new Point3D(((_x2 + _x3 * 2) - (_x1 - _x4 * 2)) / 2, _y1 - _y2 - _y3 - _y4, 0);
            Point3D pt6 = pt5 + new Point3D(-_x3, _y3, 0);
            Point3D pt7 = pt6 + new Point3D(-_x2 / 2, 0, 0);
            Point3D pt8 = pt7 + new Point3D(-_x2 / 2, 0, 0);
            Point3D pt9 = pt8 + new Point3D(-_x3, -_y3, 0);
            // Mirror of the pt4 to pt5 step, landing at x = _x4 - _x1/2 and y = _y2 + _y4.
            Point3D pt10 = pt9 + new Point3D(_x4 - (_x1 - _x3 * 2 - _x2) / 2, -(_y1 - _y2 - _y3 - _y4), 0);
            Point3D pt11 = pt10 + new Point3D(-_x4, -_y4, 0);

            // The ring starts at pt7, the midpoint of the top edge, and runs counter-clockwise:
            // left along the top, down the left side, across the bottom and up the right side.
            ringPtList[0].Add(pt7);
            ringPtList[0].Add(pt8);
            ringPtList[0].Add(pt9);
            ringPtList[0].Add(pt10);
            ringPtList[0].Add(pt11);
            ringPtList[0].Add(pt1);
            ringPtList[0].Add(pt2);
            ringPtList[0].Add(pt3);
            ringPtList[0].Add(pt4);
            ringPtList[0].Add(pt5);
            ringPtList[0].Add(pt6);

            ringPtList.Add(new List<Point3D>());
            for (int i = 0; i < circlePoints; i++)
            {
                // The π/2 offset puts vertex 0 at the top of the circle. Later vertices follow
                // counter-clockwise in 30° steps.
                angle = 2 * Math.PI * (double)i / circlePoints + Math.PI / 2;

                // The circle is centred at (0, _y5 + _x5), so its lowest point is at height _y5.
                // The defaults give a centre at 0.7 and a top at 1.0, inside the 1.2-high outline.
                ringPtList[1].Add(new Point3D(_x5 * (float)Math.Cos(angle), _y5 + _x5 + _x5 * (float)Math.Sin(angle), 0));
            }

            ptTopCenter = pt7;
            ptBottomCenter = Point3D.CenterPt(pt2, pt1);
            // pt5 and pt9 are the outermost top corners, so this is _x2 + 2*_x3 (1.4 with the
            // defaults).
            topMaxWidth = pt5.x - pt9.x;
            // Bottom width is exactly _x1.
            bottomMaxWidth = pt2.x - pt1.x;

        }

        /// <summary>
        /// 底边长
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float BW
        {
            get { return _x1; }
            set { _x1 = value; }
        }

        /// <summary>
        /// 顶边长
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float TW
        {
            get { return _x2; }
            set { _x2 = value; }
        }

        /// <summary>
        /// 斜边水平宽度
        /// </summary>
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

        /// <summary>
        /// 半径
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float R
        {
            get { return _x5; }
            set { _x5 = value; }
        }

        /// <summary>
        /// 高度 H
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H
        {
            get { return _y1; }
            // None of these setters rebuild ringPtList, so the rings reflect new values only after
            // GetRingList runs again.
            set { _y1 = value; _hOfSection = value; }
        }

        /// <summary>
        /// 高度 H1
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H1
        {
            get { return _y2; }
            set { _y2 = value; }
        }

        /// <summary>
        /// 高度 b
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float b
        {
            get { return _y3; }
            set { _y3 = value; }
        }

        /// <summary>
        /// 高度 d
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float d
        {
            get { return _y4; }
            set { _y4 = value; }
        }

        /// <summary>
        /// 高度 H2
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H2
        {
            get { return _y5; }
            set { _y5 = value; }
        }
    }
}
