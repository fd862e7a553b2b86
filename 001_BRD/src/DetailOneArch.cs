/*
 * Arch rib member that divides its span at given positions, samples its axis curve into edges and
 * records a node number for each key position. Other members can then attach to the right arch
 * nodes. ForColumnDivide fills _keyLengthLists with positions relative to the arch start.
 * GetBasicEdge builds the edges from _lengthList and then the point records. GetUnitGroup uses the
 * third record list to put xlMaterial on unit ends, and GetEdges draws a 2D outline from the
 * chosen axis type.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;

namespace BRD
{
    [Serializable]
    public class DetailOneArch : BasicElement
    {
        private Section _addSection;
        private Material _XLMaterial;
        private AxisType _archAxisType;
        private float _fDistanceArchAndDeck;

        public float fPanDis;

        /// <summary>
        /// One entry per ForColumnDivide call: how many given positions fell before the arch start
        /// or beyond its end.
        /// </summary>
        protected List<int> leftCounts;
        protected List<int> rightCounts;
        public List<int> LeftCounts { get { return leftCounts; } }
        public List<int> RightCounts { get { return rightCounts; } }
        public Material XLMaterial { get { return _XLMaterial; } set { _XLMaterial = value; } }
        [Category("拱圈")]
        public AxisType archAxisType { get { return _archAxisType; } set { _archAxisType = value; } }
        [Category("拱圈")]
        public float fDistanceArchAndDeck { get { return _fDistanceArchAndDeck; } set { _fDistanceArchAndDeck = value; } }
        
        public DetailOneArch() { _addSection = new Section(); }
        public DetailOneArch(Section section, Material material, float fSpan, float fShiGao, float Height, float fBegin,
            AxisType axisType, int pieces, float pieceDis, Eccentricity ecc)
            : base(BRD.Material.Clone(material), section, ecc, Height, fBegin, fSpan, pieces, pieceDis)
        {
            type = "拱圈";
            archAxisType = axisType;
            this.fShiGao = fShiGao;

            Color = Color.FromArgb(170, 170, 170);
            _XLMaterial = new Material();
            
            leftCounts = new List<int>();
            rightCounts = new List<int>();
        }

        /// <summary>
        /// Turns spacings measured from startPos into cumulative positions from the arch start and
        /// keeps those within 0 to _length. With startPos 0, _fBegin 5, _length 20 and spacings [3,
        /// 10, 10, 10], positions [3, 13, 23, 33] shift to [-2, 8, 18, 28]. That gives left 1,
        /// right 1 and kept [8, 18].
        /// </summary>
        public void ForColumnDivide(float startPos, List<float> lengthList)
        {
            // An empty key list and zero counts are still added, so key lists and count lists keep
            // matching indices.
            if (!(lengthList.Count > 0))
            {
                _keyLengthLists.Add(new List<float>());
                leftCounts.Add(0);
                rightCounts.Add(0);
                return;
            }
            else if (_keyLengthLists.Count == 2 && _count < 2)
            {
                _keyLengthLists.Add(new List<float>());
                leftCounts.Add(0);
                rightCounts.Add(0);
                return;
            }

            float result = 0;
            List<float> newList = new List<float>();
            lengthList = ConvertList(lengthList);

            int left = 0;
            int right = 0;

            foreach (float f in lengthList)
            {
                result = f - (_fBegin - startPos);

                if (result < 0 || result > _length)
                {
                    left = result < 0 ? left + 1 : left;
                    right = result > _length ? right + 1 : right;
                    continue;
                }

                newList.Add(result);
            }

            leftCounts.Add(left);
            rightCounts.Add(right);

            // Adjust takes _length and the spacings by reference; its result is converted back to
            // positions before storing.
            newList = AntiConvertList(newList);
            Adjust(ref _length, ref newList);

            _keyLengthLists.Add(ConvertList(newList));
        }

        /// <summary>
        /// Throws until _lengthList holds cumulative division positions. Each position becomes a
        /// curve point offset by _startPt, and consecutive points form basicEdges. Positions below
        /// MiniPrecision are skipped, so no edge collapses onto the start point.
        /// </summary>
        public void GetBasicEdge(AxisType axisType)
        {
            if (_lengthList.Count == 0)
                throw new Exception("未进行单元细分!");

            Geometry.Curve curve = GetCurve(axisType);

            Geometry.Point3D p1 = Geometry.Point3D.Copy(_startPt);
            Geometry.Point3D p2 = new Geometry.Point3D();
            for (int m = 0; m < _lengthList.Count; m++)
            {
                if (_lengthList[m] < MiniPrecision) continue;

                p2 = new Geometry.Point3D(0, curve.GetYPos(_lengthList[m]), _lengthList[m]);
                p2 += _startPt;
                basicEdges.Add(new Geometry.Edge(p1, p2));
                p1 = Geometry.Point3D.Copy(p2);
            }

            GetRecordPtInfos(curve);
        }

        /// <summary>
        /// Gives each key position a curve point and a node number: 1 for a position of exactly 0,
        /// otherwise d + 2, where d is the matching _lengthList entry. With _lengthList [2, 5, 9],
        /// a key at 5 matches d = 1 and gets node 3. The search resumes after the previous match,
        /// so keys must ascend; an unmatched key gets no index here.
        /// </summary>
        private void GetRecordPtInfos(Geometry.Curve curve)
        {
            for (int i = 0; i < _keyLengthLists.Count; i++)
            {
                int pos = 0;
                _recordPtInfos.Add(new List<PointInfo>());
                for (int p = 0; p < _keyLengthLists[i].Count; p++)
                {
                    Geometry.Point3D pt = new Geometry.Point3D(0, curve.GetYPos(_keyLengthLists[i][p]), _keyLengthLists[i][p]);
                    pt += _startPt;
                    _recordPtInfos[i].Add(new PointInfo(pt));
                    if (_keyLengthLists[i][p] == 0)
                    {
                        _recordPtInfos[i][p].Index = 1;
                        continue;
                    }
                    for (int d = pos; d < _lengthList.Count; d++)
                    {
                        if (Math.Abs(_lengthList[d] - _keyLengthLists[i][p]) <= MiniPrecision)
                        {
                            _recordPtInfos[i][p].Index = d + 2;
                            pos = d + 1;
                            break;
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Builds the units and, when a third record list exists, puts xlMaterial on the unit end
        /// at each of its nodes. Node k starts unit k - 1, so node 4 sets unit 3's i end. The last
        /// node, where k - 1 equals UnitCount, sets the last unit's j end instead.
        /// </summary>
        public void GetUnitGroup(int unitBeginIndex, Material xlMaterial)
        {
            if (!(_volumeList.Count > 0))
                throw new Exception(type + "未给予\"体\"信息");

            _unitGroup = new UnitGroup(type, _volumeList, unitBeginIndex, basicEdges, _qljcSectionList, _count, _dis, _color);
            _XLMaterial = BRD.Material.Clone(xlMaterial);
            if (_recordPtInfos.Count > 2)
            {
                for (int i = 0; i < _recordPtInfos[2].Count; i++)
                {
                    if (_recordPtInfos[2][i].Index - 1 == _unitGroup.UnitCount)
                    {
                        _unitGroup[_unitGroup.UnitCount - 1].jXLMaterial = _XLMaterial;
                        continue;
                    }
                    _unitGroup[_recordPtInfos[2][i].Index - 1].iXLMaterial = _XLMaterial;
                }
            }
        }

        /// <summary>
        /// Ties the first unit's start and the last unit's end to caller-given nodes; does nothing
        /// without units.
        /// </summary>
        public void ConnectPtIDAdjust(int startPtIndex, int endPtIndex)
        {
            if (_unitGroup.UnitCount == 0)
                return;

            _unitGroup[0].iID = startPtIndex;
            _unitGroup[_unitGroup.UnitCount - 1].jID = endPtIndex;
        }

        /// <summary>
        /// Rebuilds the outline from scratch. With IsEcc, a lead-in edge of length fPanDis ends at
        /// fBegin. The curve starts at (0, 0, fBegin) with span _length and rise fShiGao, sampled
        /// into 40 pieces. Other axis types add no curve edges.
        /// </summary>
        public override void GetEdges(bool IsEcc)
        {
            EdgeList.Clear();
            if (IsEcc)
            {
                EdgeList.Add(new Geometry.Edge(new Geometry.Point3D(0, 0, fBegin - fPanDis), new Geometry.Point3D(0, 0, fBegin)));
            }
            switch (archAxisType)
            {
                case AxisType.二次抛物线:
                    {
                        Geometry.ParabolaCurve curve = new Geometry.ParabolaCurve(new Geometry.Point3D(0, 0, fBegin), _length, fShiGao);
                        EdgeList.AddRange(curve.GetEdgeList(40));
                        break;
                    }
                case AxisType.悬链线:
                    {
                        Geometry.CatenaryCurve curve = new Geometry.CatenaryCurve(new Geometry.Point3D(0, 0, fBegin), _length, fShiGao);
                        EdgeList.AddRange(curve.GetEdgeList(40));
                        break;
                    }
                case AxisType.圆弧线:
                    {
                        Geometry.ArcCurve arcCurve = new Geometry.ArcCurve(new Geometry.Point3D(0, 0, fBegin), _length, fShiGao, 40);
                        EdgeList.AddRange(arcCurve.EdList);
                        break;
                    }
            }

            ConvertToXYEdges();
        }

        /// <summary>
        /// Moves each edge from the z axis onto the x axis for drawing, keeping y, and keeps the
        /// x1, x2, z1 and z2 fields in step with the points.
        /// </summary>
        public void ConvertToXYEdges()
        {
            foreach (var edge in EdgeList)
            {
                edge.beginPoint.x = edge.beginPoint.z;
                edge.endPoint.x = edge.endPoint.z;
                edge.beginPoint.z = 0; edge.endPoint.z = 0;

                edge.x1 = edge.beginPoint.x; edge.x2 = edge.endPoint.x;
                edge.z1 = 0; edge.z2 = 0;
            }
        }
    }
}
