/*
 * Describes an annular section: an outer circle of radius R1 resting on y = 0 and an inner circle
 * of radius R2 sharing its centre at (0, R1). GetRingList samples both circles into two 12-point
 * rings and sets the top and bottom points; the height follows R1 as 2 * R1.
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
    class OthSectionRing : Section
    {
        //半径
        private float _x1;
        private float _x2;

        private int circle_points1;
        private int circle_points2;
        private Point3D[] pt1;
        private Point3D[] pt2;
        private double angle = 0;

        public OthSectionRing()
        {
            _x1 = 2.0f;
            _x2 = 1.0f;
            this.type = "环";
            _hOfSection = 2 * _x1;
        }

        public OthSectionRing(List<Point3D> list)
        {
            // Reads the radii from fixed indices, so the list must hold at least 13 points: point 0
            // is the top of the outer circle (y = 2*R1) and point 12 the top of the inner one
            // (y = R1 + R2).
            _x1 = list[0].y / 2;
            _x2 = list[12].y - _x1;
            this.type = "环";
            _hOfSection = 2 * _x1;
        }

        public override void GetRingList()
        {
            ringPtList = new List<List<Point3D>>();

            // Both circles use 12 points, which the list constructor's index 12 relies on: points
            // 0 to 11 form the outer ring.
            int pointsPerCircle = 12;
            circle_points1 = pointsPerCircle;
            circle_points2 = pointsPerCircle;
            pt1 = new Point3D[circle_points1];
            pt2 = new Point3D[circle_points2];
            ringPtList.Add(new List<Point3D>());
            for (int i = 0; i < circle_points1; i++)//绘制第一个圆
            {
                // Starting at π/2 places point 0 at the top, with points running anticlockwise;
                // with R1 = 2 it lies at (0, 4).
                angle = 2 * Math.PI * i / circle_points1 + Math.PI / 2;
                pt1[i] = new Point3D(_x1 * (float)Math.Cos(angle), _x1 + _x1 * (float)Math.Sin(angle), 0);
                ringPtList[0].Add(pt1[i]);
            }

            ringPtList.Add(new List<Point3D>());
            for (int i = 0; i < circle_points2; i++)//绘制第二个圆
            {
                angle = 2 * Math.PI * i / circle_points2 + Math.PI / 2;
                pt2[i] = new Point3D(_x2 * (float)Math.Cos(angle), _x1 + _x2 * (float)Math.Sin(angle), 0);
                ringPtList[1].Add(pt2[i]);
            }
            ptTopCenter = pt1[0];
            // Point 6 is at angle 3π/2, the bottom of the outer circle at (0, 0); both widths are
            // set to 0.
            ptBottomCenter = pt1[6];
            topMaxWidth = 0;
            bottomMaxWidth = 0;
        }


        [CategoryAttribute("Geometry")]
        public float R1
        {
            get { return _x1; }
            // Changing R1 also resets _hOfSection to 2 * R1.
            set { _x1 = value; _hOfSection = 2 * _x1; }
        }

        [CategoryAttribute("Geometry")]
        public float R2
        {
            get { return _x2; }
            set { _x2 = value; }
        }
    }
}
