using System;
using System.Collections.Generic;
using System.Drawing;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 单跨拱桥设计窗口（frmMidArchBrd、frmThroughTypeBrd）的立面预览图。
    /// 由跨径、矢高、桥面高度和吊杆、立柱、横梁布置生成各部分的边，比例与绘图沿用 PboxGraph。
    /// 拱脚在原点，拱轴按窗口选定的 axisType 画出。
    /// </summary>
    public class WndGraph : PboxGraph
    {
        public List<Edge> lassoEdges = new List<Edge>();
        public List<Point3D> archCrossBeamPoint = new List<Point3D>();
        public AxisType axisType;
        private Curve curve;

        public new enum Position
        {
            Below,
            Left,
            Middle,
            MiddleBelow,
            Right
        }

        public WndGraph(Rectangle border)
            : base(border, true)
        {
            archEdges = new List<Edge>();
            beamEdges = new List<Edge>();
        }

        /// <summary>
        /// 中承式：桥面在 archShiGao - disBetArchAndDeck 的高度，自 startPosOfDeck 起长 deckLength；
        /// 吊杆、立柱按各自起点和间距布置，拱在桥面上方处为吊杆，下方处为立柱（拱外的立柱落到 0 高程）。
        /// </summary>
        public void GetDrawingEdge(float archShiGao, float archSpan, float startPosOfArch, List<float> columnSet,
            List<float> lassoSet, float startPosOfDeck, float disBetArchAndDeck, float startPosOfLasso,
            float startPosOfColumn, List<float> archCrossBeamSet, BridgeType bridgeType, float deckLength)
        {
            if (!(archSpan > 0) || !(archShiGao > 0)) return;
            float deckY = archShiGao - disBetArchAndDeck;
            float deckX = startPosOfDeck - startPosOfArch;
            curve = BasicElement.GetCurve(axisType, archSpan, archShiGao);

            int parts = 40;
            for (int i = 0; i < parts; i++)
            {
                float x1 = archSpan * i / parts, x2 = archSpan * (i + 1) / parts;
                archEdges.Add(new Edge(new Point3D(x1, curve.GetYPos(x1), 0), new Point3D(x2, curve.GetYPos(x2), 0)));
            }
            deckEdge = new Edge(new Point3D(deckX, deckY, 0), new Point3D(deckX + deckLength, deckY, 0));

            float x = startPosOfLasso - startPosOfArch;
            foreach (float d in lassoSet)
            {
                x += d;
                if (x <= 0 || x >= archSpan) continue;
                float y = curve.GetYPos(x);
                if (y > deckY) lassoEdges.Add(new Edge(new Point3D(x, deckY, 0), new Point3D(x, y, 0)));
            }
            x = startPosOfColumn - startPosOfArch;
            foreach (float d in columnSet)
            {
                x += d;
                float y = (x > 0 && x < archSpan) ? curve.GetYPos(x) : 0;
                if (y < deckY) beamEdges.Add(new Edge(new Point3D(x, deckY, 0), new Point3D(x, y, 0)));
            }
            AddCrossBeamPoints(archCrossBeamSet, archSpan);
            Finish();
        }

        /// <summary>
        /// 下承式：桥面与拱脚同高（spanHeight + disBetArchAndDeck），吊杆自桥面连到拱。
        /// </summary>
        public void GetDrawingEdge(List<float> archCrossBeamSet, float spanHeight, float span, float startPos,
            List<float> lassoSet, float startPosOfLasso, float disBetArchAndDeck, BridgeType bridgeType, float deckLength)
        {
            GetDrawingEdge(spanHeight, span, startPos, new List<float>(), lassoSet, startPos,
                -disBetArchAndDeck, startPosOfLasso, startPos, archCrossBeamSet, bridgeType, deckLength);
        }

        private void AddCrossBeamPoints(List<float> archCrossBeamSet, float archSpan)
        {
            float x = 0;
            foreach (float d in archCrossBeamSet)
            {
                x += d;
                if (x < 0 || x > archSpan) continue;
                archCrossBeamPoint.Add(new Point3D(x, curve.GetYPos(x), 0));
            }
        }

        private void Finish()
        {
            List<Edge> edges = new List<Edge>(archEdges);
            edges.Add(deckEdge);
            edges.AddRange(lassoEdges);
            edges.AddRange(beamEdges);
            GetDrawingEdge(edges);
        }

        public void DrawLine(Graphics g, Edge edge)
        {
            DrawLine(g, edge, false);
        }

        public void Dimension(Graphics g, Point3D pt1, Point3D pt2, string name, Position posType, bool isXDirection)
        {
            Dimension(g, pt1, pt2, name, ToPboxPosition(posType), isXDirection);
        }

        /// <summary>
        /// 竖向标注
        /// </summary>
        public void Dimension(Graphics g, Point3D pt1, Point3D pt2, string name, Position posType)
        {
            Dimension(g, pt1, pt2, name, ToPboxPosition(posType), false);
        }

        private static PboxGraph.Position ToPboxPosition(Position posType)
        {
            switch (posType)
            {
                case Position.Below: return PboxGraph.Position.DOWN;
                case Position.Left: return PboxGraph.Position.LEFT;
                case Position.Right: return PboxGraph.Position.RIGHT;
                default: return PboxGraph.Position.CENTRE;
            }
        }
    }
}
