/*
 * Maps model coordinates into a pixel Rectangle and draws lines, node markers, labels and
 * dimension lines with System.Drawing. The bounds come either from the second constructor or from
 * GetDrawingEdge. The scale is then the smaller of the two axis fits after the margin, and the
 * axis with room left over is shifted by PanDis so the drawing sits centered. Every drawing method
 * maps its points through ScalePoint, which flips y to grow upward, so bounds and scale must be
 * set before any drawing call.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.Drawing;

namespace BRD
{
    public class PboxGraph
    {
        #region 字段
        //比例因子
        float Scale;
        //绘图区域
        Rectangle border;
        //皮箱的坐标系的四至
        public float xMin = 10000;
        /// <summary>
        /// GetDrawingEdge only moves these bounds outward from their starting values and never
        /// resets them, so repeated calls keep widening the box.
        /// </summary>
        public float yMin = 10000;
        public float xMax = -10000;
        public float yMax = -10000;

        /// <summary>
        /// Total margin in pixels, split half to each side by ScalePoint: 40 for big views, 20
        /// otherwise, and always 40 in the bounds constructor.
        /// </summary>
        int iMargin;

        /// <summary>
        /// True when the x axis has spare room and is shifted; false shifts y instead.
        /// </summary>
        bool IsXPan;
        float PanDis;

        public List<Edge> archEdges;
        public Edge deckEdge;
        public List<Edge> beamEdges;

        
        public List<Edge> allEdges;
        bool isBig;
        #endregion

        #region 构造方法
        /// <summary>
        /// Sets only the frame and the margin; GetDrawingEdge must then be called so the bounds and
        /// Scale exist before drawing.
        /// </summary>
        public PboxGraph(Rectangle _border,bool _isBig)
        {
            border = _border;
            allEdges = new List<Edge>();
            isBig = _isBig;
            if (isBig)
                iMargin = 40;
            else
                iMargin = 20;//边距
        }

        public void GetDrawingEdge(List<Edge> edges)
        {
            allEdges = edges;
            //先求出四至的数据

            for (int i = 0; i < allEdges.Count; i++)
            {
                // Both end points of every edge widen the box, so a point used only as an edge's
                // end still counts.
                xMin = System.Math.Min(allEdges[i].beginPoint.x, xMin);
                yMin = System.Math.Min(allEdges[i].beginPoint.y, yMin);

                xMax = System.Math.Max(allEdges[i].beginPoint.x, xMax);
                yMax = System.Math.Max(allEdges[i].beginPoint.y, yMax);

                xMin = System.Math.Min(allEdges[i].endPoint.x, xMin);
                yMin = System.Math.Min(allEdges[i].endPoint.y, yMin);

                xMax = System.Math.Max(allEdges[i].endPoint.x, xMax);
                yMax = System.Math.Max(allEdges[i].endPoint.y, yMax);
            }


            //求比例尺
            float xScale = (border.Width - iMargin) / System.Math.Abs(xMax - xMin);
            float yScale;
            // A flat drawing with all y equal gets a yScale of 10000, so x decides the scale.
            if(yMax==yMin)
                yScale = 10000;
            else
                yScale= (border.Height - iMargin) / System.Math.Abs(yMax - yMin);

            Scale = System.Math.Min(xScale, yScale);//受X轴的限制还是受Y轴的限制


            #region 求有边界范围确定的情况下 X轴和Y轴方向需要平移的数据
            if (xScale > yScale)
            {
                IsXPan = true;
                // Worked example: Width 540, Height 240, margin 40, x span 100 and y span 50 give
                // xScale 5 and yScale 4, so Scale is 4. X has slack, so PanDis is 200 - 250 = -50,
                // and subtracting it moves the drawing 50 pixels right, to span 70 to 470 around
                // the frame centre 270.
                PanDis = 0.5f * (xMax - xMin) * Scale - (border.Width - iMargin) / 2;
            }
            else
            {
                IsXPan = false;
                PanDis = 0.5f * (yMax - yMin) * Scale - (border.Height - iMargin) / 2;
            }
            #endregion


        }

        /// <summary>
        /// Returns a new edge in pixel coordinates with z set to 0, built from the two scaled end
        /// points.
        /// </summary>
        private Edge ScaleEdge(Edge edge)
        {

            PointF p1 = ScalePoint(edge.beginPoint);
            PointF p2 = ScalePoint(edge.endPoint);

            Point3D pt1 = new Point3D(p1.X, p1.Y, 0);
            Point3D pt2 = new Point3D(p2.X, p2.Y, 0);

            return new Edge(pt1, pt2);
        }

        /// <summary>
        /// Takes the bounds directly with a fixed 40 pixel margin; allEdges is not assigned here.
        /// </summary>
        public PboxGraph(Rectangle _border, float _xMin, float _yMin, float _xMax, float _yMax)
        {
            iMargin = 40;//边距

            xMax = _xMax;
            yMax = _yMax;
            xMin = _xMin;
            yMin = _yMin;
            border = _border;

            //求比例尺
            float xScale = (border.Width - iMargin) / System.Math.Abs(xMax - xMin);
            float yScale;
            if (yMax == yMin)
                yScale = 10000;
            else
                yScale = (border.Height - iMargin) / System.Math.Abs(yMax - yMin);

            Scale = System.Math.Min(xScale, yScale);//受X轴的限制还是受Y轴的限制


            #region 求有边界范围确定的情况下 X轴和Y轴方向需要平移的数据
            if (xScale > yScale)
            {
                IsXPan = true;
                PanDis = 0.5f * (xMax - xMin) * Scale - (border.Width - iMargin) / 2;
            }
            else
            {
                IsXPan = false;
                PanDis = 0.5f * (yMax - yMin) * Scale - (border.Height - iMargin) / 2;
            }
            #endregion

        }
        #endregion

        #region 主要的绘图函数
        public void Dimension(Graphics g, Point3D pt1, Point3D pt2, string name, Position posType,bool isXDirection)
        {
            PointF bgPt = ScalePoint(pt1);
            PointF endPt = ScalePoint(pt2);

            int dis;

            if (isXDirection)
            {
                dis = 0;

                #region 对于横断面图的标注
                if (posType == Position.UPPER)
                {
                    dis = 10;
                }
                if (posType == Position.DOWN)
                {
                    dis = -10;
                }

                //绘制辅助线的小箭头
                g.DrawLine(new Pen(Color.Green, 1), new PointF(bgPt.X, bgPt.Y - dis + 7.5f), new PointF(bgPt.X, bgPt.Y - dis - 7.5f));
                g.DrawLine(new Pen(Color.Green, 1), new PointF(endPt.X, endPt.Y - dis + 7.5f), new PointF(endPt.X, endPt.Y - dis - 7.5f));

                g.DrawLine(new Pen(Color.Green, 1), new PointF(bgPt.X + 7.5f, bgPt.Y - dis - 7.5f), new PointF(bgPt.X - 7.5f, bgPt.Y - dis + 7.5f));
                g.DrawLine(new Pen(Color.Green, 1), new PointF(endPt.X + 7.5f, endPt.Y - dis - 7.5f), new PointF(endPt.X - 7.5f, endPt.Y - dis + 7.5f));

                //绘制标注的线
                g.DrawLine(new Pen(Color.Green, 1), new PointF(bgPt.X, bgPt.Y - dis), new PointF(endPt.X, endPt.Y - dis));

                //绘制标注字符串

                Font font = new Font("Ariel", 10);
                Brush brush = new SolidBrush(Color.Black);
                if (posType == Position.CENTRE)
                {
                    g.DrawString(name, font, brush, new PointF(0.5f * bgPt.X + 0.5f * endPt.X, bgPt.Y + 5f));
                }
                else if (posType == Position.UPPER)
                {
                    g.DrawString(name, font, brush, new PointF(0.5f * bgPt.X + 0.5f * endPt.X, bgPt.Y - 20f));
                }
                else
                {
                    g.DrawString(name, font, brush, new PointF(0.5f * bgPt.X + 0.5f * endPt.X, bgPt.Y));
                }
                    #endregion
            }
            else
            {
                #region 对纵断面图的标注
                // In the vertical case the line is drawn at X minus dis, which is X + 5 for LEFT
                // and X - 5 for RIGHT. The ticks stay on the points, and the label sits 5 pixels
                // right of and 5 pixels above the midpoint.
                dis = 0;
                if (posType == Position.LEFT)
                {
                    dis = -5;
                }
                if (posType == Position.RIGHT)
                {
                    dis = 5;
                }

                //绘制辅助线的小箭头
                g.DrawLine(new Pen(Color.Green, 1), new PointF(bgPt.X + 7.5f, bgPt.Y), new PointF(bgPt.X - 7.5f, bgPt.Y));
                g.DrawLine(new Pen(Color.Green, 1), new PointF(endPt.X + 7.5f, endPt.Y), new PointF(endPt.X - 7.5f, endPt.Y));

                g.DrawLine(new Pen(Color.Green, 1), new PointF(bgPt.X + 7.5f, bgPt.Y + 7.5f), new PointF(bgPt.X - 7.5f, bgPt.Y - 7.5f));
                g.DrawLine(new Pen(Color.Green, 1), new PointF(endPt.X + 7.5f, endPt.Y + 7.5f), new PointF(endPt.X - 7.5f, endPt.Y - 7.5f));

                //绘制标注的线
                g.DrawLine(new Pen(Color.Green, 1), new PointF(bgPt.X - dis, bgPt.Y), new PointF(endPt.X - dis, endPt.Y));



                //绘制标注字符串
                Font font = new Font("Ariel", 10);
                Brush brush = new SolidBrush(Color.Black);
                g.DrawString(name, font, brush, new PointF(0.5f * bgPt.X + 0.5f * endPt.X + 5, 0.5f * bgPt.Y + 0.5f * endPt.Y - 5));
                #endregion
            }

        }

        //点从几何坐标系向屏幕坐标系转换
        private PointF ScalePoint(Point3D pt)
        {
            PointF ret = new PointF();
            // x is measured from xMin and y from yMin, and y is subtracted from the height so
            // larger y sits higher on screen. For example, Scale 4, margin 40, height 240 and yMin
            // 0 put y = 10 at 240 - 40 - 20 = 180 before panning.
            ret.X = pt.x * Scale - Scale * xMin + (iMargin / 2);
            ret.Y = border.Height - pt.y * Scale + Scale * yMin - (iMargin / 2);

            //如果X方向上填满了整个绘图区域
            if (IsXPan)
            {
                // PanDis is negative when the drawing is smaller than the frame along the slack
                // axis. Subtracting it moves X right, while adding it in the y case moves points
                // up, centering the drawing.
                ret.X = ret.X - PanDis;
            }
            else
                ret.Y = ret.Y + PanDis;

            return ret;
        }

        /// <summary>
        /// Main lines use a 2 pixel blue pen, other lines a 1 pixel dark green one.
        /// </summary>
        public void DrawLine(Graphics g, Point3D bgPt, Point3D endPt, bool IsMain)
        {
            PointF bg = ScalePoint(bgPt);
            PointF end = ScalePoint(endPt);

            if (IsMain)
            {
                g.DrawLine(new Pen(Color.Blue, 2), bg, end);
            }
            else
                g.DrawLine(new Pen(Color.DarkGreen), bg, end);
        }

        /// <summary>
        /// Same as the point form, but both ends are read from an edge.
        /// </summary>
        public void DrawLine(Graphics g, Edge edge, bool IsMain)
        {
            PointF bg = ScalePoint(edge.beginPoint);
            PointF end = ScalePoint(edge.endPoint);

            if (IsMain)
            {
                g.DrawLine(new Pen(Color.Blue, 2), bg, end);
            }
            else
                g.DrawLine(new Pen(Color.DarkGreen), bg, end);
        }

        public void DrawArc(Graphics g, Point3D pt, int width, int height)
        {
            PointF pts = ScalePoint(pt);

            Brush bs = new SolidBrush(Color.Red);
            // width and height are pixels, not model units. The ellipse is centered on the scaled
            // point, and integer halving drops an odd pixel.
            g.FillEllipse(bs, pts.X - width / 2, pts.Y - height / 2, width, height);

        }

        /// <summary>
        /// 为节点编号
        /// </summary>
        /// <param name="g"></param>
        /// <param name="pt"></param>
        public void DrawString(Graphics g, Point3D pt, string name)
        {
            Font font = new Font("Ariel", 10);
            Brush brush = new SolidBrush(Color.Black);
            PointF pts = ScalePoint(pt);

            // The scaled point becomes the top-left corner of the text.
            g.DrawString(name, font, brush, pts);
        }

        /// <summary>
        /// 绘制节点符号
        /// </summary>
        /// <param name="g"></param>
        /// <param name="pt"></param>
        public void DrawRectangle(Graphics g, Point3D pt, Color color)
        {
            PointF pts = ScalePoint(pt);

            // The 4 by 4 pixel square is centered on the scaled point.
            Brush brush = new SolidBrush(color);
            g.FillRectangle(brush, pts.X - 2, pts.Y - 2, 4, 4);//一个矩形,用来作为节点坐标的显示符号

        }
        /// <summary>
        /// 拱片尺寸标注的节点起始坐标符号，绘制上侧正方形
        /// </summary>
        /// <param name="g"></param>
        /// <param name="pt"></param>
        /// <param name="color"></param>
        public void DrawSpecialRectangle(Graphics g, Point3D pt, Color color)
        {
            PointF pts = ScalePoint(pt);

            Brush brush = new SolidBrush(color);
            // The square's top edge sits on the point, so on screen it lies below the point rather
            // than centered on it.
            g.FillRectangle(brush, pts.X - 2, pts.Y, 4, 4);//一个矩形,用来作为节点坐标的显示符号
        }
        #endregion

        #region 辅助类型定义
        /// <summary>
        /// UPPER, DOWN and CENTRE steer x-direction dimensions, and LEFT and RIGHT steer vertical
        /// ones; any other value leaves the line on the measured points.
        /// </summary>
        public enum Position
        {
            UPPER,
            DOWN,
            CENTRE,
            RIGHT,
            LEFT
        }

        #endregion
    }
}
