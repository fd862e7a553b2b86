/*
 * Holds a hollow cross-section with one inner void as 21 float step lengths, filled either with
 * fixed defaults or by differencing points of a given outline list. GetRingList chains the current
 * values into two point rings, outer outline then inner void, and sets the top and bottom centre
 * points and widths. Every property setter rounds its value to 4 decimals, and H also keeps
 * _hOfSection equal to _y1. The setters do not rebuild ringPtList, so GetRingList has to run again
 * before the rings show new values.
 */
using System;
using System.Collections.Generic;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 单箱单室3截面
    /// </summary>
    [Serializable]
    class BoxSection1_1C : Section
    {
        #region 属性

        /// <summary>
        /// Each field is a step between consecutive outline points, not a coordinate; GetRingList
        /// chains them starting from (0, _y1).
        /// </summary>
        private float _x1;                                 //这一段主要是创建一些变量，用的时候从外面读进来一些，也相当于给这些变量进行初始化。
        private float _x2;
        private float _x3;
        private float _x4;
        private float _x5;
        private float _x6;
        private float _x7;
        private float _x8;
        private float _x9;
        private float _x10;
        private float _y1;
        private float _y2;
        private float _y3;
        private float _y4;
        private float _y5;
        private float _y6;
        private float _y7;
        private float _y8;
        private float _y9;
        private float _y10;
        private float _y11;

        /// <summary>
        /// These defaults give an outline 5 high, 16 wide at the top and 6 wide at the bottom, as
        /// traced in GetRingList.
        /// </summary>
        public BoxSection1_1C()//这段是初始化函数，在创建对象时就跑了，不用你去想啥时候用。
        {
            _x0 = 0f;
            _x1 = 3f;
            _x2 = 1f;
            _x3 = 1f;
            _x4 = 6f;
            _x5 = 1f;
            _x6 = 1f;
            _x7 = 3f;
            _x8 = 0.6f;
            _x9 = 1f;
            _x10 = 1f;
            _y0 = 0f;
            _y1 = 5f;
            _y2 = 0.5f;
            _y3 = 0.8f;
            _y4 = 0.3f;
            _y5 = 0.8f;
            _y6 = 1f;
            _y7 = 0.8f;
            _y8 = 0.5f;
            _y9 = 0.8f;
            _y10 = 0.2f;
            _y11 = 1f;
            type = "单箱单室3";
            // The section height follows _y1 here, in the list constructor and in the H setter.
            _hOfSection = _y1;

        }

        /// <summary>
        /// Reads list[1] to list[14] and never list[0], so fewer than 15 points throws
        /// ArgumentOutOfRangeException. Each difference mirrors a step in GetRingList with list[k]
        /// standing for pt(k+1); for example, list[3].x - list[2].x matches pt4 - pt3. Points must
        /// therefore come in that order: the outer outline from its top-left corner, then the first
        /// four inner points.
        /// </summary>
        public BoxSection1_1C(List<Point3D> list)//这段也是初始化函数，参数由截面轮廓点列表给出。
        {
            _x0 = 0;  //x的参数的是横着得。
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[5].x - list[4].x;
            _x4 = list[6].x - list[5].x;
            _x5 = list[7].x - list[6].x;
            _x6 = list[8].x - list[7].x;
            _x7 = list[9].x - list[8].x;
            // Adds _x3 scaled by the height of list[14] above list[5], over the list[4]–list[5]
            // height, to their horizontal gap. If list[4] and list[5] are level, this float
            // division gives infinity or NaN instead of throwing.
            _x8 = (list[14].x - list[5].x) + _x3 * (list[14].y - list[5].y) / (list[4].y - list[5].y);
            _x9 = list[12].x - list[13].x;
            _x10 = list[11].x - list[12].x;

            _y0 = 0;    //y的参数是竖着的。
            _y1 = list[1].y - list[5].y;
            _y2 = list[1].y - list[2].y;
            _y3 = list[1].y - list[3].y;
            _y4 = list[3].y - list[4].y;
            _y5 = list[1].y - list[11].y;
            _y6 = list[8].y - list[7].y;
            _y7 = list[10].y - list[8].y;
            _y8 = list[10].y - list[9].y;
            _y9 = list[12].y - list[13].y;
            _y10 = list[11].y - list[12].y;
            _y11 = list[14].y - list[5].y;

            // Only these nine values are rounded here; the rest keep raw float differences until
            // they are written again through their property.
            _x8 = Convert.ToSingle(Math.Round(_x8, 4));
            _x10 = Convert.ToSingle(Math.Round(_x10, 4));
            _y3 = Convert.ToSingle(Math.Round(_y3, 4));
            _y4 = Convert.ToSingle(Math.Round(_y4, 4));
            _y5 = Convert.ToSingle(Math.Round(_y5, 4));
            _y6 = Convert.ToSingle(Math.Round(_y6, 4));
            _y7 = Convert.ToSingle(Math.Round(_y7, 4));
            _y9 = Convert.ToSingle(Math.Round(_y9, 4));
            _y10 = Convert.ToSingle(Math.Round(_y10, 4));

            type = "单箱单室3";
            _hOfSection = _y1;
        }
        #endregion

        #region 获取外部与内部的Ring
        /// <summary>
        /// Each call replaces ringPtList with a new list, with index 0 holding the outer outline
        /// and index 1 the inner void.
        /// </summary>
        public override void GetRingList()
        {
            //标点顺序是逆时针方向，先上下，后内外。

            ringPtList = new List<List<Point3D>>();  //创建数组
            ringPtList.Add(new List<Point3D>());  //上边的墙，就是箱梁外部

            // With the defaults the outer points are (0,5), (-8,5), (-8,4.5), (-5,4.2), (-4,3.9),
            // (-3,0), (3,0), (4,3.2), (5,4.2), (8,4.5) and (8,5).
            Point3D pt1 = new Point3D(0, _y1, 0);    //以下11行，都是箱梁外轮廓的点
            Point3D pt2 = pt1 + new Point3D(-(_x1 + _x2 + _x3 + (_x4 / 2)), 0, 0);
            Point3D pt3 = pt2 + new Point3D(0, -_y2, 0);
            Point3D pt4 = pt3 + new Point3D(_x1, _y2 - _y3, 0);
            Point3D pt5 = pt4 + new Point3D(_x2, -_y4, 0);
            // The step _y3 + _y4 - _y1 cancels every vertical step above it, so the bottom edge
            // pt6–pt7 always lies at y = 0.
            Point3D pt6 = pt5 + new Point3D(_x3, _y3 + _y4 - _y1, 0);
            Point3D pt7 = pt6 + new Point3D(_x4, 0, 0);
            Point3D pt8 = pt7 + new Point3D(_x5, _y1 - _y7 - _y6, 0);
            Point3D pt9 = pt8 + new Point3D(_x6, _y6, 0);
            Point3D pt10 = pt9 + new Point3D(_x7, _y7 - _y8, 0);
            // pt11 ends level with pt1 at _y1, and pt1 is not added again, so the closing top edge
            // is left implied.
            Point3D pt11 = pt10 + new Point3D(0, _y8, 0);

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

            ringPtList.Add(new List<Point3D>()); //以下为箱梁内壁的点。

            // The x value is minus half the inner top width, so pt12 and pt19 mirror each other
            // about x = 0 even when the webs differ; with the defaults the width is about 2.62 and
            // pt12 sits at (-1.31, 4.2). The divisors are the left and right web heights, and a
            // zero height yields infinity or NaN.
            Point3D pt12 = new Point3D(-(_x3 + _x4 + _x5 - (2 * _x8 + _x3 * (_y5 + _y9 + _y10 - _y3 - _y4) / (_y1 - _y3 - _y4) + _x5 * (_y5 + _y9 + _y10 - _y6 - _y7) / (_y1 - _y6 - _y7) + 2 * _x9 + 2 * _x10)) / 2, _y1 - _y5, 0);
            Point3D pt13 = pt12 + new Point3D(-_x10, -_y10, 0);
            Point3D pt14 = pt13 + new Point3D(-_x9, -_y9, 0);
            // _x3 over the left web height is the slope of pt5→pt6, so the inner left face runs
            // parallel to it, and the vertical step always lands pt15 at y = _y11; the defaults
            // give roughly (-2.75, 1.0).
            Point3D pt15 = pt14 + new Point3D(_x3 * (_y1 - _y5 - _y10 - _y9 - _y11) / (_y1 - _y3 - _y4), -(_y1 - _y5 - _y10 - _y9 - _y11), 0);
            // With the defaults this is 6 - (1.2 - 0.256 - 0.3125), about 5.37.
            Point3D pt16 = pt15 + new Point3D(_x4 - (2 * _x8 - _x3 * _y11 / (_y1 - _y3 - _y4) - _x5 * _y11 / (_y1 - _y6 - _y7)), 0, 0);
            Point3D pt17 = pt16 + new Point3D(_x5 * (_y1 - _y5 - _y10 - _y9 - _y11) / (_y1 - _y6 - _y7), _y1 - _y5 - _y10 - _y9 - _y11, 0);
            Point3D pt18 = pt17 + new Point3D(-_x9, _y9, 0);
            Point3D pt19 = pt18 + new Point3D(-_x10, _y10, 0);

            ringPtList[1].Add(pt12);
            ringPtList[1].Add(pt13);
            ringPtList[1].Add(pt14);
            ringPtList[1].Add(pt15);
            ringPtList[1].Add(pt16);
            ringPtList[1].Add(pt17);
            ringPtList[1].Add(pt18);
            ringPtList[1].Add(pt19);

            ptTopCenter = pt1;
            ptBottomCenter = Point3D.CenterPt(pt6, pt7);//底板中心为底板左右极端点的中心。

            // With the defaults these are 16 (the sum of _x1 to _x7) and 6 (_x4).
            topMaxWidth = pt11.x - pt2.x;    //顶板与底板的最大宽度
            bottomMaxWidth = pt7.x - pt6.x;
        }


        #endregion

        #region 几何参数

        /// <summary>
        /// DL
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DL
        {
            get { return _x1; }
            // Rounding to 4 decimals turns 1.23456 into 1.2346. The getter returns the field as
            // stored, which may be unrounded after the list constructor.
            set { _x1 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// CL
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float CL
        {
            get { return _x2; }
            set { _x2 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// B1
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float B1
        {
            get { return _x3; }
            set { _x3 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// BW
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float BW
        {
            get { return _x4; }
            set { _x4 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// B2
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float B2
        {
            get { return _x5; }
            set { _x5 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// CR
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float CR
        {
            get { return _x6; }
            set { _x6 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// DR
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DR
        {
            get { return _x7; }
            set { _x7 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// W
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float W
        {
            get { return _x8; }
            // W is subtracted twice, once per side, from both the inner top width and the inner
            // bottom width.
            set { _x8 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// a
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float a
        {
            get { return _x9; }
            set { _x9 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// c
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float c
        {
            get { return _x10; }
            set { _x10 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// H
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H
        {
            get { return _y1; }
            // This is the only setter that also updates _hOfSection.
            set { _y1 = Convert.ToSingle(Math.Round(value, 4)); _hOfSection = _y1; }
        }

        /// <summary>
        /// H1
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H1
        {
            get { return _y2; }
            set { _y2 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// H2
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H2
        {
            get { return _y3; }
            set { _y3 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// H3
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H3
        {
            get { return _y4; }
            set { _y4 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// DS
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DS
        {
            get { return _y5; }
            // DS is the drop from the top at _y1 down to the inner top edge pt12–pt19.
            set { _y5 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// H4
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H4
        {
            get { return _y6; }
            set { _y6 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// H5
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H5
        {
            get { return _y7; }
            set { _y7 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// H6
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float H6
        {
            get { return _y8; }
            set { _y8 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// b
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float b
        {
            get { return _y9; }
            set { _y9 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// d
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float d
        {
            get { return _y10; }
            set { _y10 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        /// <summary>
        /// DX
        /// </summary>
        [System.ComponentModel.Category("Geometry")]
        public float DX
        {
            get { return _y11; }
            // DX is the height of the inner void's bottom edge above the outer bottom at y = 0.
            set { _y11 = Convert.ToSingle(Math.Round(value, 4)); }
        }

        #endregion
    }
}
