/*
 * Turns 28 float dimensions into one outer outline ring and three inner hole rings for the Section
 * base class. The dimensions are thirteen horizontal fields (_x1–_x13) and fifteen vertical fields
 * (_y1–_y15), each exposed as a Geometry-category property. GetRingList reads them and rebuilds
 * ringPtList, ptTopCenter, ptBottomCenter and both widths. The list constructor works the other
 * way: it reads the dimensions back as coordinate differences between control points whose indices
 * match the p0–p26 names in GetRingList. Setting a property does not rebuild the rings, so
 * GetRingList must run again after any change before the stored points match.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace BRD
{
    [Serializable]
    class BoxSection1_3A:Section
    {

        /// <summary>
        /// This is the run from the outline's left end p1 to p3. Together with CL, B1 and half of
        /// BW it places p1 at x = -(DL + CL + B1 + BW/2).
        /// </summary>
        private float _x1;
        /// <summary>
        /// 顶板左外悬臂翼缘
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float DL
        {
            get { return _x1; }
            set { _x1 = value; }
        }
       
        private float _x2;
        /// <summary>
        /// 边腹板内倒角长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float CL
        {
            get { return _x2; }
            set { _x2 = value; }
        }

        
        /// <summary>
        /// This is the run of the left web from p4 down to p5. Its ratio to the web height H - H2 -
        /// H3 is the slope reused by the first hole's slanted side.
        /// </summary>
        private float _x3;
        /// <summary>
        /// 第二腹板外边距离
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float B1
        {
            get { return _x3; }
            set { _x3 = value; }
        }
        
        /// <summary>
        /// GetRingList centres this width on x = 0, so the bottom edge p5–p6 runs from -BW/2 to
        /// BW/2 and bottomMaxWidth equals BW.
        /// </summary>
        private float _x4;
        /// <summary>
        /// 第一腹板边距离
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float BW
        {
            get { return _x4; }
            set { _x4 = value; }
        }
        
        /// <summary>
        /// This is the right-web counterpart of B1: the run from p6 up to p7 over the height H - H4
        /// - H5, reused as the slope of the third hole.
        /// </summary>
        private float _x5;
        /// <summary>
        /// 第二腹板内边距离
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float B2
        {
            get { return _x5; }
            set { _x5 = value; }
        }
        
        private float _x6;
        /// <summary>
        /// 边腹板内倒角长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float CR
        {
            get { return _x6; }
            set { _x6 = value; }
        }
        
        private float _x7;
        /// <summary>
        /// 顶板右外悬臂翼缘
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float DR
        {
            get { return _x7; }
            set { _x7 = value; }
        }
       
        private float _x8;
        /// <summary>
        /// 第一孔脚长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float a
        {
            get { return _x8; }
            set { _x8 = value; }
        }
        
        private float _x9;
        /// <summary>
        /// 第一孔角宽度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float c
        {
            get { return _x9; }
            set { _x9 = value; }
        }
        
        private float _x10;
        /// <summary>
        /// 第一孔角斜边长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float W1
        {
            get { return _x10; }
            set { _x10 = value; }
        }
       
        private float _x11;
        /// <summary>
        /// 第二孔宽度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float W2
        {
            get { return _x11; }
            set { _x11 = value; }
        }
       
        /// <summary>
        /// This is the horizontal inset of the second hole's chamfers, so that hole's vertical
        /// sides sit at x = ±(BC/2 + e).
        /// </summary>
        private float _x12;
        /// <summary>
        /// 第二孔倒角长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float e
        {
            get { return _x12; }
            set { _x12 = value; }
        }
        
        /// <summary>
        /// This is the width of the second hole's top and bottom edges, which GetRingList centres
        /// on x = 0.
        /// </summary>
        private float _x13;
        /// <summary>
        /// 底板
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float BC
        {
            get { return _x13; }
            set { _x13 = value; }
        }
      
        /// <summary>
        /// The outline spans from y = 0 at the bottom edge to y = H at the top, and every other
        /// height is measured inside that range.
        /// </summary>
        private float _y1;
        /// <summary>
        /// 截面高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H
        {
            get { return _y1; }
            // The setter also updates the inherited _hOfSection, so the base class sees the new
            // height without waiting for GetRingList.
            set { _y1 = value; _hOfSection = value; }
        }
       
        /// <summary>
        /// The left-side heights H1, H2 and H3 are mirrored on the right by H6, H5 and H4. With the
        /// defaults, both sides step through y = 7.55, 7.25 and 6.5.
        /// </summary>
        private float _y2;
        /// <summary>
        /// 外侧悬臂翼缘上直线段高
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H1
        {
            get { return _y2; }
            set { _y2 = value; }
        }
      
        private float _y3;
        /// <summary>
        /// 外侧悬臂翼缘下直线段高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H2
        {
            get { return _y3; }
            set { _y3 = value; }
        }
       
        private float _y4;
        /// <summary>
        /// 外侧翼缘倒角高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H3
        {
            get { return _y4; }
            set { _y4 = value; }
        }
       
        private float _y5;
        /// <summary>
        /// 已腹板顶边距离板顶高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float DS1
        {
            get { return _y5; }
            set { _y5 = value; }
        }
       
        private float _y6;
        /// <summary>
        /// 第一腹板外侧高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H4
        {
            get { return _y6; }
            set { _y6 = value; }
        }
       
        private float _y7;
        /// <summary>
        /// 第二腹板外侧高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H5
        {
            get { return _y7; }
            set { _y7 = value; }
        }
       
        private float _y8;
        /// <summary>
        /// 第一腹板外侧倒角高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H6
        {
            get { return _y8; }
            set { _y8 = value; }
        }
       
        /// <summary>
        /// This is measured up from y = 0. It is the height of the bottom edges p14–p15 of the
        /// first hole and p30–p31 of the third.
        /// </summary>
        private float _y9;
        /// <summary>
        /// 小孔下边缘至截面下缘距离DX1
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float DX1
        {
            get { return _y9; }
            set { _y9 = value; }
        }
       
        private float _y10;
        /// <summary>
        /// 小孔短边长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float b
        {
            get { return _y10; }
            set { _y10 = value; }
        }
       
        private float _y11;
        /// <summary>
        /// 小孔长边长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float d
        {
            get { return _y11; }
            set { _y11 = value; }
        }
      
        /// <summary>
        /// The second hole's top corners p19 and p26 sit at y = H - DS2.
        /// </summary>
        private float _y12;
        /// <summary>
        /// 大孔上边缘至截面上缘距离
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float DS2
        {
            get { return _y12; }
            set { _y12 = value; }
        }
        
        private float _y13;
        /// <summary>
        /// 大孔下边缘至截面下缘距离
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float DX2
        {
            get { return _y13; }
            set { _y13 = value; }
        }
        
        private float _y14;
        /// <summary>
        /// 大孔倒角边长度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float f
        {
            get { return _y14; }
            set { _y14 = value; }
        }
        
        private float _y15;
        /// <summary>
        /// 大孔下倒角高度
        /// </summary>
        [CategoryAttribute("Geometry")]
        public float H7
        {
            get { return _y15; }
            set { _y15 = value; }
        }


        /// <summary>
        /// These are sample dimensions: the top spans 2+1+1+12+1+1+2 = 20 and the bottom spans 12.
        /// This constructor does not call GetRingList.
        /// </summary>
        public BoxSection1_3A()
        {
            _x0 = 0;
            _x1 = 2f;
            _x2 = 1f;
            _x3 = 1f;
            _x4 = 12f;
            _x5 = 1f;
            _x6 = 1f;
            _x7 = 2f;
            _x8 = 0.5f;
            _x9 = 0.5f;
            _x10 = 0.6f;
            _x11 = 0.8f;
            _x12 = 0.75f;
            _x12 = 0.5f;
            _x13 = 2.7f;
            
            _y0 = 0;
            _y1 = 8f;
            _y2 = 0.45f;
            _y3 = 0.75f;
            _y4 = 0.75f;
            _y5 = 0.75f;
            _y6 = 0.75f;
            _y7 = 0.75f;
            _y8 = 0.45f;
            _y9 = 0.6f;
            _y10 = 0.6f;
            _y11 = 0.5f;
            _y12 = 0.75f;
            _y13 = 0.6f;
            _y14 = 0.5f;
            _y15 = 1f;
            type = "单箱三室";
            _hOfSection = _y1;
        }
        /// <summary>
        /// The list needs at least 27 points, since indices run up to 26; a shorter list throws
        /// ArgumentOutOfRangeException. Only coordinate differences are used, so shifting every
        /// point by the same amount gives the same dimensions.
        /// </summary>
        public BoxSection1_3A(List<Point3D> list)//根据控制点生成截面
        {
            _x0 = 0;
            _x1 = list[3].x - list[2].x;
            _x2 = list[4].x - list[3].x;
            _x3 = list[5].x - list[4].x;
            _x4 = list[6].x - list[5].x;
            _x5 = list[7].x - list[6].x;
            _x6 = list[8].x - list[7].x;
            _x7 = list[9].x - list[8].x;
            _x8 = list[11].x - list[12].x;
            _x9 = list[14].x - list[13].x;
            // Only c and W1 are rounded, to four decimals; every other dimension keeps the raw
            // difference.
            _x9 = Convert.ToSingle(Math.Round(_x9, 4));
            // W1 extends the slanted side p12–p13 down to the level of list[5] and takes the
            // horizontal distance from list[5] to where it lands. The term (p13.x - p12.x)/(p12.y
            // - p13.y) is the side's run per unit drop, multiplied by the drop from p13 to p5.
            _x10 = list[13].x - list[5].x + (list[13].x - list[12].x) * (list[13].y - list[5].y) / (list[12].y - list[13].y);
            _x10 = Convert.ToSingle(Math.Round(_x10, 4));
            // W2 is read as the horizontal gap from p16, on the first hole's right side, to p21,
            // on the second hole's left side.
            _x11 = list[21].x - list[16].x;
            _x12 = list[19].x - list[20].x;
            _x13 = list[26].x - list[19].x;

            _y0 = 0;
            // H, DX1 and DX2 are measured from list[5], the bottom-left corner. DS1 and the left
            // flange heights are measured from list[1], and DS2 from list[0].
            _y1 = list[1].y - list[5].y;
            _y2 = list[1].y - list[2].y;
            _y3 = list[1].y - list[3].y;
            _y4 = list[3].y - list[4].y;
            _y5 = list[1].y - list[11].y;
            _y6 = list[8].y - list[7].y;
            _y7 = list[10].y - list[8].y;
            _y8 = list[10].y - list[9].y;
            _y9 = list[15].y - list[5].y;
            _y10 = list[11].y - list[12].y;
            _y11 = list[13].y - list[14].y;
            _y12 = list[0].y - list[19].y;
            _y13 = list[23].y - list[5].y;
            _y14 = list[19].y - list[20].y;
            _y15 = list[21].y - list[22].y;
            type = "单箱三室";
            _hOfSection = _y1;

        }
      
        /// <summary>
        /// Every point is built as the previous point plus an offset, starting from p0 at the top
        /// centre (0, H). ringPtList is replaced rather than appended to, so repeated calls leave
        /// exactly four rings.
        /// </summary>
        public override void GetRingList()//根据截面尺寸得到控制点坐标
        {
            ringPtList = new List<List<Point3D>>();
            ringPtList.Add(new List<Point3D>());
            // The outer ring goes left along the top to p1, down the left flange and web to p5,
            // right along the bottom to p6, then up the right side to p10 at y = H. p0 is not
            // repeated at the end.
            Point3D p0 = new Point3D(0, _y1, 0);
            Point3D p1 = p0 + new Point3D(-(_x1 + _x2 + _x3 + _x4 / 2), 0, 0);
            Point3D p2 = p1 + new Point3D(0, -_y2, 0);
            Point3D p3 = p2 + new Point3D(_x1, _y2 - _y3, 0);
            Point3D p4 = p3 + new Point3D(_x2, -_y4, 0);
            // The y offset H2 + H3 - H cancels the earlier drops, so p5 lands on y = 0 at x =
            // -BW/2.
            Point3D p5 = p4 + new Point3D(_x3, _y3 + _y4 - _y1, 0);
            Point3D p6 = p5 + new Point3D(_x4, 0, 0);
            // The later divisors H - H2 - H3 and H - H4 - H5 are these two web heights. If either
            // is zero, float division gives infinite or NaN coordinates rather than throwing.
            Point3D p7 = p6 + new Point3D(_x5, _y1 - _y6 - _y7, 0);
            Point3D p8 = p7 + new Point3D(_x6, _y6, 0);
            Point3D p9 = p8 + new Point3D(_x7, _y7 - _y8, 0);
            Point3D p10 = p9 + new Point3D(0, _y8, 0);
            ringPtList[0].Add(p0);
            ringPtList[0].Add(p1);
            ringPtList[0].Add(p2);
            ringPtList[0].Add(p3);
            ringPtList[0].Add(p4);
            ringPtList[0].Add(p5);
            ringPtList[0].Add(p6);
            ringPtList[0].Add(p7);
            ringPtList[0].Add(p8);
            ringPtList[0].Add(p9);
            ringPtList[0].Add(p10);
            //第一个孔
           ringPtList.Add(new List<Point3D>());
            // The first hole's top edge lies at y = H - DS1, left of centre. The B1 ratio terms
            // give its slanted side p12–p13 the same slope as the web p4–p5, so the two stay
            // parallel.
            Point3D p11 = p0 + new Point3D(-((_x3 + _x3 + _x4) / 2 - (_x10 - _x3 * (_y3 + _y4 - _y5 - _y10) / (_y1 - _y3 - _y4)) - _x8), -_y5, 0);
            Point3D p12 = p11 + new Point3D(-_x8, -_y10, 0);
            Point3D p13 = p12 + new Point3D(_x3 * (_y1 - _y5 - _y10 - _y11 - _y9) / (_y1 - _y3 - _y4), -(_y1 - _y5 - _y10 - _y11 - _y9), 0);
            Point3D p14 = p13 + new Point3D(_x9, -_y11, 0);
            // The bottom edge width is what remains of BW after taking away BC, four c, two W1 and
            // two (W2 + e), plus web-slope corrections for the height DX1 + d, then halved. The
            // third hole uses the same expression negated.
            Point3D p15 = p14 + new Point3D((_x4 - _x13 - 4 * _x9 - 2 * _x10 - 2 * (_x11 + _x12) + _x3 * (_y9 + _y11) / (_y1 - _y3 - _y4) + _x5 * (_y9 + _y11) / (_y1 - _y6 - _y7)) / 2, 0, 0);
            Point3D p16 = p15 + new Point3D(_x9, _y11, 0);
            Point3D p17 = p16 + new Point3D(0, _y1 - _y5 - _y10 - _y11 - _y9, 0);
            Point3D p18 = p17 + new Point3D(-_x8, _y10, 0);
            ringPtList[1].Add(p11);
            ringPtList[1].Add(p12);
            ringPtList[1].Add(p13);
            ringPtList[1].Add(p14);
            ringPtList[1].Add(p15);
            ringPtList[1].Add(p16);
            ringPtList[1].Add(p17);
            ringPtList[1].Add(p18);
            //第二个孔
            ringPtList.Add(new List<Point3D>());
            // The second hole is symmetric about x = 0. With the defaults (BC 2.7, e 0.5, DS2
            // 0.75, f 0.5, H7 1, DX2 0.6), p19 is (-1.35, 7.25), p20 is (-1.85, 6.75), p21 is
            // (-1.85, 1.6) and p22 is (-1.35, 0.6).
            Point3D p19 = p0 + new Point3D(-_x13 / 2, -_y12, 0);
            Point3D p20 = p19 + new Point3D(-_x12, -_y14, 0);
            // The side height H - DS2 - f - H7 - DX2 (5.15 with the defaults) must not be
            // negative, or p21 rises above p20.
            Point3D p21 = p20 + new Point3D(0, -(_y1 - _y12 - _y14 - _y15 - _y13), 0);
            Point3D p22 = p21 + new Point3D(_x12, -_y15, 0);
            Point3D p23 = p22 + new Point3D(_x13, 0, 0);
            Point3D p24 = p23 + new Point3D(_x12, _y15, 0);
            Point3D p25 = p24 + new Point3D(0, _y1 - _y12 - _y14 - _y15 - _y13, 0);
            Point3D p26 = p25 + new Point3D(-_x12, _y14, 0);
            ringPtList[2].Add(p19);
            ringPtList[2].Add(p20);
            ringPtList[2].Add(p21);
            ringPtList[2].Add(p22);
            ringPtList[2].Add(p23);
            ringPtList[2].Add(p24);
            ringPtList[2].Add(p25);
            ringPtList[2].Add(p26);
            //第三个孔
            ringPtList.Add(new List<Point3D>());
            // The third hole mirrors the first about x = 0, with B2, H4 and H5 taking the places
            // of B1, H2 and H3, so the right web's slope sets its slanted side.
            Point3D p27 = p0 + new Point3D((_x4 + _x5 + _x5) / 2 - (_x10 - _x5 * (_y6 + _y7 - _y5 - _y10) / (_y1 - _y6 - _y7)) - _x8, -_y5, 0);
            Point3D p28 = p27 + new Point3D(_x8, -_y10, 0);
            Point3D p29 = p28 + new Point3D(-_x5 * (_y1 - _y5 - _y9 - _y10 - _y11) / (_y1 - _y7 - _y6), -(_y1 - _y5 - _y9 - _y10 - _y11), 0);
            Point3D p30 = p29 + new Point3D(-_x9, -_y11, 0);
            Point3D p31 = p30 + new Point3D(-(_x4 - _x13 - 4 * _x9 - 2 * _x10 - 2 * (_x11 + _x12) + _x3 * (_y9 + _y11) / (_y1 - _y3 - _y4) + _x5 * (_y9 + _y11) / (_y1 - _y6 - _y7)) / 2, 0, 0);
            Point3D p32 = p31 + new Point3D(-_x9, _y11, 0);
            Point3D p33 = p32 + new Point3D(0, _y1 - _y5 - _y9 - _y10 - _y11, 0);
            Point3D p34 = p33 + new Point3D(_x8, _y10, 0);
            // The points go in from p34 back to p27. Because this hole is built as a mirror image,
            // the reversal makes it run anticlockwise (with y upward), like the outer ring and the
            // other two holes when dimensions are positive.
            ringPtList[3].Add(p34);
            ringPtList[3].Add(p33);
            ringPtList[3].Add(p32);
            ringPtList[3].Add(p31);
            ringPtList[3].Add(p30);
            ringPtList[3].Add(p29);
            ringPtList[3].Add(p28);
            ringPtList[3].Add(p27);

            ptTopCenter = p0;
            ptBottomCenter=Point3D.CenterPt(p5,p6);
            // topMaxWidth works out to DL+CL+B1+BW+B2+CR+DR and bottomMaxWidth to BW, which gives
            // 20 and 12 with the defaults.
            topMaxWidth = p10.x - p1.x;
            bottomMaxWidth = p6.x - p5.x;
        }

    }

}
