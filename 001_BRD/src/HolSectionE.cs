/*
 * Builds the outline of a left-right symmetric section from eleven sizes held in float fields,
 * which come from the constructor defaults, a list of 25 points, or the Geometry properties.
 * GetRingList turns them into two point rings in ringPtList. The first is an 11-point outer
 * boundary centred on x = 0 with its base on y = 0. The second is a 14-point inner outline of two
 * semicircles joined by straight edges. It also sets the base-class top/bottom centres and widths
 * from the sizes as they stand at call time.
 */
using System;
using System.Collections.Generic;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 拱截面(类型6)
    /// </summary>
    [Serializable]
    class HolSectionE : Section
    {
        /// <summary>
        /// _x fields are horizontal sizes and _y fields vertical sizes, added directly to point
        /// coordinates in GetRingList.
        /// </summary>
        private float _x1;
        /// <summary>
        /// 底板宽
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float BW
        {
            get { return _x1; }
            set { _x1 = value; }
        }

        private float _x2;
        /// <summary>
        /// 顶板宽
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float TW
        {
            get { return _x2; }
            set { _x2 = value; }
        }

        private float _x3;
        /// <summary>
        /// 拱圈截面宽a
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float a
        {
            get { return _x3; }
            set { _x3 = value; }
        }

        private float _x4;
        /// <summary>
        /// 底顶拱圈截面厚c
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float c
        {
            get { return _x4; }
            set { _x4 = value; }
        }

        private float _x5;
        /// <summary>
        /// 圆弧底板中心处的半径R
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float R
        {
            get { return _x5; }
            set { _x5 = value; }
        }

        private float _x6;
        /// <summary>
        /// 圆弧底板中部宽B1
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float B1
        {
            get { return _x6; }
            set { _x6 = value; }
        }

        private float _y1;
        /// <summary>
        /// 拱截面总高H
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H
        {
            get { return _y1; }
            // Only H also refreshes _hOfSection, so the section height follows the total height
            // when set through this property rather than the field.
            set { _y1 = value; _hOfSection = value; }
        }

        private float _y2;
        /// <summary>
        /// 底板高H1
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H1
        {
            get { return _y2; }
            set { _y2 = value; }
        }

        private float _y3;
        /// <summary>
        /// 顶板高b
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float b
        {
            get { return _y3; }
            set { _y3 = value; }
        }

        private float _y4;
        /// <summary>
        /// 顶板斜尖厚d
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float d
        {
            get { return _y4; }
            set { _y4 = value; }
        }

        private float _y5;
        /// <summary>
        /// 圆弧底中部高H2
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H2
        {
            get { return _y5; }
            set { _y5 = value; }
        }
   
        /// <summary>
        /// Points per full circle; with 12 each semicircle gets 7 points (0°, 30°, …, 180° of its
        /// arc).
        /// </summary>
        private int circlePoints = 12;

        /// <summary>
        /// Scratch value reused by every loop in GetRingList; it carries no state between calls.
        /// </summary>
        private double angle;
        

        /// <summary>
        /// 初始化所有截面参数
        /// </summary>
        public HolSectionE()
        {
            _x0 = 0f;
            _x1 = 1.6f;
            _x2 = 1.2f;
            _x3 = 0.1f;
            _x4 = 0.3f;
            _x5 = 0.2f;
            _x6 = 0.2f;
            _y0 = 0f;
            _y1 = 1.2f;
            _y2 = 0.2f;
            _y3 = 0.1f;
            _y4 = 0.2f;
            _y5 = 0.3f;
            type = "类型6";
            _hOfSection = _y1;
        }

        /// <summary>
        /// Expects at least 25 points. The indices match GetRingList's layout: 11 outer points,
        /// then the 14 inner points. Feeding back a flattened ringPtList therefore reproduces the
        /// sizes.
        /// </summary>
        public HolSectionE(List<Point3D> list)
        {
            _x0 = 0f;
            _x1 = list[6].x - list[5].x;  //V1V7
            _x2 = list[10].x - list[1].x;   //V2V11
            _x3 = list[1].x - list[2].x;  //V2V3
            _x4 = list[3].x - list[4].x;  //V4V5
            // Index 11 is the left arc's top (y = H2 + 2R) and index 17 its bottom (y = H2), so
            // half the difference is R.
            _x5 = (list[11].y - list[17].y) / 2f; //R
            _x6 = list[24].x - list[11].x; //B1

            _y0 = 0f;
            _y1 = list[1].y - list[5].y;  //V2V6
            _y2 = list[4].y - list[5].y;  //V5V6
            _y3 = list[1].y - list[2].y;  //V2V3
            _y4 = list[3].y - list[4].y;  //V4V5
            // Index 18 is the right arc's bottom (y = H2) and index 5 is the base corner at y = 0.
            _y5 = list[18].y - list[5].y;  //V12V6
            type = "类型6";
            _hOfSection = _y1;
        }

        /// <summary>
        /// 计算截面环
        /// </summary>
        public override void GetRingList()
        {
            // Rebuilt from scratch each call, so stale rings never survive a size change.
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());

            Point3D pt0 = new Point3D(-_x1 / 2, 0f, 0f);
            Point3D pt1 = pt0 + new Point3D(_x1, 0f, 0f);
            Point3D pt2 = pt1 + new Point3D(0f, _y2, 0f);
            Point3D pt3 = pt2 + new Point3D(-_x4, _y4, 0f);
            // Defaults trace: pt0 (-0.8,0), pt1 (0.8,0), pt2 (0.8,0.2), pt3 (0.5,0.4), then this
            // step adds (0.2,0.7), giving pt4 (0.7,1.1) and a top span of TW + 2a = 1.4.
            Point3D pt4 = pt3 + new Point3D((_x2 + 2 * _x3 - (_x1 - 2 * _x4)) / 2, _y1 - _y2 - _y3 - _y4, 0f);

            Point3D pt5 = pt4 + new Point3D(-_x3, _y3, 0f);
            Point3D pt6 = pt5 + new Point3D(-_x2 / 2, 0f, 0f);
            Point3D pt7 = pt6 + new Point3D(-_x2 / 2, 0f, 0f);
            Point3D pt8 = pt7 + new Point3D(-_x3, -_y3, 0f);
            // This x step equals pt4's step with the sign flipped, both being (TW + 2a − BW +
            // 2c)/2. That keeps pt9 the mirror of pt3, e.g. (-0.5,0.4) for defaults.
            Point3D pt9 = pt8 + new Point3D(_x4 - (_x1 - 2 * _x3 - _x2) / 2, -(_y1 - _y2 - _y3 - _y4), 0f);
            Point3D pt10 = pt9 + new Point3D(-_x4, -_y4, 0f);
            // Starts at top centre pt6 and runs left, down, along the base and up the right side:
            // counter-clockwise with y up.
            ringPtList[0].Add(pt6);
            ringPtList[0].Add(pt7);
            ringPtList[0].Add(pt8);
            ringPtList[0].Add(pt9);
            ringPtList[0].Add(pt10);
            ringPtList[0].Add(pt0);
            ringPtList[0].Add(pt1);
            ringPtList[0].Add(pt2);
            ringPtList[0].Add(pt3);
            ringPtList[0].Add(pt4);
            ringPtList[0].Add(pt5);

            ringPtList.Add(new List<Point3D>());
            // With an odd count the inner ring stays empty.
            if ((circlePoints % 2) == 0)
            {
                //add left half circle
                for (int i = 0; i < (circlePoints / 4 + 1); i++)
                {
                    // angle starts at 90° and adds 30° per step, so the left arc runs from the top
                    // through 180° to the bottom at 270°. It is centred at (-B1/2, H2 + R).
                    angle = 2.0 * Math.PI * i / circlePoints + 0.5 * Math.PI;
                    ringPtList[1].Add(new Point3D(_x5 * (float)Math.Cos(angle) - _x6 / 2, _y5 + _x5 + _x5 * (float)Math.Sin(angle), 0f));
                }
                // Same formula as the previous loop; the split only continues the arc from 210° to
                // 270°.
                for (int i = circlePoints / 4 + 1; i < (circlePoints / 2 + 1); i++)
                {
                    angle = 2.0 * Math.PI * i / circlePoints + 0.5 * Math.PI;
                    ringPtList[1].Add(new Point3D(_x5 * (float)Math.Cos(angle) - _x6 / 2, _y5 + _x5 + _x5 * (float)Math.Sin(angle), 0f));
                }
                //add right half circle
                for (int i = circlePoints / 2; i < (circlePoints * 3 / 4 + 1); i++)
                {
                    angle = 2.0 * Math.PI * i / circlePoints + 0.5 * Math.PI;
                    ringPtList[1].Add(new Point3D(_x5 * (float)Math.Cos(angle) + _x6 / 2, _y5 + _x5 + _x5 * (float)Math.Sin(angle), 0f));
                }
                for (int i = circlePoints * 3 / 4 + 1; i < (circlePoints + 1); i++)
                {
                    angle = 2.0 * Math.PI * i / circlePoints + 0.5 * Math.PI;
                    ringPtList[1].Add(new Point3D(_x5 * (float)Math.Cos(angle) + _x6 / 2, _y5 + _x5 + _x5 * (float)Math.Sin(angle), 0f));
                }

            }

            // The bottom centre is (0,0). topMaxWidth = TW + 2a and bottomMaxWidth = BW.
            ptTopCenter = pt6;
            ptBottomCenter = Point3D.CenterPt(pt0, pt1);
            topMaxWidth = pt4.x - pt8.x;
            bottomMaxWidth = pt1.x - pt0.x;
        }
    }
}
