using System;
using System.Collections.Generic;
using System.Drawing;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 构件（拱圈、立柱、吊杆、桥面系、横梁、盖梁、刚臂、推力墩）的基类。
    /// 坐标约定：z 为顺桥向，y 向上，x 为横桥向。构件从 StartPt 沿 Vector 延伸 Length。
    /// 长度表有两种形式：区间形式（各段长度）与累加形式（自起点的距离，不含 0），
    /// ConvertList / AntiConvertList 在两者间转换。_keyLengthLists 和 _lengthList 都是累加形式。
    /// 流程：LengthDivide（关键点）→ AfterUnitDivide（最大单元长度细分）→ GetBasicEdge（基线与记录点）
    /// → GetSectionList → GetVolumeList → VolumeExpand → GetUnitGroup → GetSupports。
    /// </summary>
    [Serializable]
    public class BasicElement
    {
        public const float MiniPrecision = 0.001f;

        protected string type = "";
        protected Material _material;
        protected Section _section;
        protected Eccentricity _ecc;
        protected float _height;
        protected float _fBegin;
        protected float _length;
        protected int _count = 1;
        protected float _dis;
        protected Vector _vector = new Vector(0, 0, 1);
        protected Point3D _startPt = new Point3D();
        protected Color _color = Color.Gray;
        protected int _startPtIndex;
        protected int _endPtIndex;

        protected List<float> _lengthList = new List<float>();
        protected List<List<float>> _keyLengthLists = new List<List<float>>();
        protected List<List<PointInfo>> _recordPtInfos = new List<List<PointInfo>>();
        protected List<Edge> basicEdges = new List<Edge>();
        protected List<Section> _sectionList = new List<Section>();
        protected List<QLJCSection> _qljcSectionList = new List<QLJCSection>();
        protected List<Volume> _volumeList = new List<Volume>();
        protected UnitGroup _unitGroup = new UnitGroup("", new List<Volume>(), 0, new List<Edge>(), new List<QLJCSection>(), 1, 0, Color.Gray);

        /// <summary>
        /// 预览用的边和点（二维，x 为顺桥向，y 向上）
        /// </summary>
        public List<Edge> EdgeList = new List<Edge>();
        public List<Point3D> PtList = new List<Point3D>();
        /// <summary>
        /// 支座所在的点（节点号与坐标）
        /// </summary>
        public List<PointInfo> Supports = new List<PointInfo>();
        public float fShiGao;

        public BasicElement() { }

        public BasicElement(Material material, Section section, Eccentricity ecc, float height, float fBegin,
            float length, int pieces, float pieceDis)
        {
            _material = material;
            _section = section;
            _ecc = ecc;
            _height = height;
            _fBegin = fBegin;
            _length = length;
            _count = pieces;
            _dis = pieceDis;
            _startPt = new Point3D(0, height, fBegin);
        }

        #region 属性
        public Material Material { get { return _material; } set { _material = value; } }
        public Section Section { get { return _section; } set { _section = value; } }
        public float Height { get { return _height; } set { _height = value; } }
        public float fBegin { get { return _fBegin; } set { _fBegin = value; } }
        public float Length { get { return _length; } set { _length = value; } }
        public int Count { get { return _count; } }
        public float Dis { get { return _dis; } }
        public int fVerNums { get { return _count; } set { _count = value; } }
        public float fDistanceBetVers { get { return _dis; } set { _dis = value; } }
        public bool IsExpand { get { return _count > 1; } }
        public Vector Vector { get { return _vector; } set { _vector = value; } }
        public Point3D StartPt { get { return _startPt; } set { _startPt = value; } }
        public Color Color { get { return _color; } set { _color = value; } }
        public int StartPtIndex { get { return _startPtIndex; } }
        public UnitGroup UnitGroup { get { return _unitGroup; } }
        public List<List<PointInfo>> RecordPtInfos { get { return _recordPtInfos; } }
        #endregion

        #region 长度表
        /// <summary>
        /// 区间形式变为累加形式，如 [2,3] 得 [2,5]
        /// </summary>
        public static List<float> ConvertList(List<float> list)
        {
            List<float> result = new List<float>();
            float sum = 0;
            foreach (float f in list)
            {
                sum += f;
                result.Add(sum);
            }
            return result;
        }

        /// <summary>
        /// 累加形式变为区间形式，如 [2,5] 得 [2,3]
        /// </summary>
        public static List<float> AntiConvertList(List<float> list)
        {
            List<float> result = new List<float>();
            float last = 0;
            foreach (float f in list)
            {
                result.Add(f - last);
                last = f;
            }
            return result;
        }

        /// <summary>
        /// 区间之和不超过构件长度：超出的部分从最后的区间截去。
        /// </summary>
        protected void Adjust(ref float length, ref List<float> intervals)
        {
            float sum = 0;
            List<float> result = new List<float>();
            foreach (float f in intervals)
            {
                if (sum + f > length + MiniPrecision)
                {
                    if (length - sum > MiniPrecision) result.Add(length - sum);
                    break;
                }
                sum += f;
                result.Add(f);
            }
            intervals = result;
        }

        /// <summary>
        /// 以 startPos 为起点的区间表 divideList 给出关键点；落在构件上的点（局部累加坐标）记入一张关键点表。
        /// 每次调用都添加一张表（可能为空），表的序号与调用次序一致。
        /// </summary>
        public void LengthDivide(float startPos, List<float> divideList)
        {
            List<float> keys = new List<float>();
            foreach (float f in ConvertList(divideList))
            {
                float local = f - (_fBegin - startPos);
                if (local < -MiniPrecision || local > _length + MiniPrecision) continue;
                keys.Add(Math.Max(0, Math.Min(local, _length)));
            }
            _keyLengthLists.Add(keys);
        }

        /// <summary>
        /// 把所有关键点和终点合为分段点，再把长于 maxUnitLength 的段等分。结果存入 _lengthList（累加形式）。
        /// </summary>
        public void AfterUnitDivide(float maxUnitLength)
        {
            if (!(maxUnitLength > 0))
                throw new Exception(type + "最大单元长度必须为正数!");
            List<float> points = new List<float>();
            foreach (List<float> keys in _keyLengthLists) points.AddRange(keys);
            points.AddRange(_lengthList);
            points.Add(_length);
            points.Sort();

            List<float> result = new List<float>();
            float last = 0;
            foreach (float p in points)
            {
                float seg = p - last;
                if (seg < MiniPrecision) continue;
                int n = (int)Math.Ceiling(seg / maxUnitLength - MiniPrecision);
                if (n < 1) n = 1;
                for (int k = 1; k < n; k++) result.Add(last + seg * k / n);
                result.Add(p);
                last = p;
            }
            _lengthList = result;
        }
        #endregion

        #region 基线、截面、体、单元
        /// <summary>
        /// 拱轴线，起点在原点
        /// </summary>
        protected Curve GetCurve(AxisType axisType)
        {
            return GetCurve(axisType, _length, fShiGao);
        }

        /// <summary>
        /// 跨径 span、矢高 rise 的拱轴线，起点在原点（单跨预览 WndGraph 也用它）
        /// </summary>
        public static Curve GetCurve(AxisType axisType, float span, float rise)
        {
            switch (axisType)
            {
                case AxisType.悬链线:
                    return new CatenaryCurve(new Point3D(0, 0, 0), span, rise);
                case AxisType.圆弧线:
                    return new ArcCurve(new Point3D(0, 0, 0), span, rise);
                default:
                    return new ParabolaCurve(new Point3D(0, 0, 0), span, rise);
            }
        }

        /// <summary>
        /// 直线构件的基线：自 StartPt 沿 Vector，在 _lengthList 的各点断开（未细分时为一整段）。
        /// 同时求出各关键点的坐标和节点号（起点为 1，第 d 个分段点为 d+2）。
        /// </summary>
        public void GetBasicEdge()
        {
            basicEdges = new List<Edge>();
            if (_lengthList.Count == 0 && _length > MiniPrecision) _lengthList.Add(_length);
            Vector v = Vector.Copy(_vector);
            v.Normalize();
            Point3D p1 = Point3D.Copy(_startPt);
            foreach (float f in _lengthList)
            {
                if (f < MiniPrecision) continue;
                Point3D p2 = new Point3D(_startPt.x + v.x * f, _startPt.y + v.y * f, _startPt.z + v.z * f);
                basicEdges.Add(new Edge(p1, p2));
                p1 = Point3D.Copy(p2);
            }

            _recordPtInfos = new List<List<PointInfo>>();
            foreach (List<float> keys in _keyLengthLists)
            {
                List<PointInfo> infos = new List<PointInfo>();
                int pos = 0;
                foreach (float key in keys)
                {
                    PointInfo info = new PointInfo(new Point3D(_startPt.x + v.x * key, _startPt.y + v.y * key, _startPt.z + v.z * key));
                    if (key < MiniPrecision)
                    {
                        info.Index = 1;
                    }
                    else
                    {
                        for (int d = pos; d < _lengthList.Count; d++)
                        {
                            if (Math.Abs(_lengthList[d] - key) <= MiniPrecision)
                            {
                                info.Index = d + 2;
                                pos = d + 1;
                                break;
                            }
                        }
                    }
                    infos.Add(info);
                }
                _recordPtInfos.Add(infos);
            }
        }

        /// <summary>
        /// 每个节点一个截面（基线段数 + 1），检测截面的前两点记下片数和片距。
        /// </summary>
        public void GetSectionList()
        {
            _sectionList = new List<Section>();
            _qljcSectionList = new List<QLJCSection>();
            for (int i = 0; i <= basicEdges.Count; i++)
            {
                Section s = _section.Clone();
                _sectionList.Add(s);
                QLJCSection q = s.GetQLJCSection();
                q.qljcPtList[0].Info = _count;
                q.qljcPtList[1].Info = _dis;
                _qljcSectionList.Add(q);
            }
        }

        /// <summary>
        /// 每段基线一个体：两端各一个垂直于基线的截面，截面按偏心放在轴线上。
        /// </summary>
        public void GetVolumeList()
        {
            _volumeList = new List<Volume>();
            for (int i = 0; i < basicEdges.Count; i++)
            {
                Section si = i < _sectionList.Count ? _sectionList[i] : _section;
                Section sj = i + 1 < _sectionList.Count ? _sectionList[i + 1] : _section;
                Edge e = basicEdges[i];
                List<Face> faces = new List<Face>();
                faces.Add(PlaceSection(si, e.beginPoint, new Vector(e.beginPoint, e.endPoint)));
                faces.Add(PlaceSection(sj, e.endPoint, new Vector(e.beginPoint, e.endPoint)));
                _volumeList.Add(new Volume(faces));
            }
        }

        /// <summary>
        /// 桥面系的横向截面（右边梁、中梁、左边梁）只在表格中显示，体仍用桥面系截面生成。
        /// </summary>
        public void GetVolumeList(Section bSection, Section cSection)
        {
            GetVolumeList();
        }

        private Face PlaceSection(Section section, Point3D origin, Vector direction)
        {
            Section s = section.Clone();
            s.OriginChange(_ecc);
            direction.Normalize();
            Vector up = new Vector(0, 1, 0);
            Vector ex, ey;
            float dot = Vector.Dot(up, direction);
            if (Math.Abs(dot) > 0.99f)
            {
                ex = new Vector(1, 0, 0);
                ey = new Vector(0, 0, 1);
            }
            else
            {
                ey = up - dot * direction;
                ey.Normalize();
                ex = Vector.Cross(ey, direction);
                ex.Normalize();
            }
            Face face = null;
            for (int r = 0; r < s.ringPtList.Count; r++)
            {
                List<Point3D> pts = new List<Point3D>();
                foreach (Point3D p in s.ringPtList[r])
                {
                    pts.Add(new Point3D(origin.x + ex.x * p.x + ey.x * p.y,
                        origin.y + ex.y * p.x + ey.y * p.y,
                        origin.z + ex.z * p.x + ey.z * p.y));
                }
                if (r == 0) face = new Face(pts);
                else face.HoleList.Add(new Face(pts));
            }
            return face;
        }

        /// <summary>
        /// 多片构件（片数 > 1）按片距沿横桥向复制体。
        /// </summary>
        public void VolumeExpand()
        {
            if (!IsExpand) return;
            foreach (Volume v in _volumeList)
            {
                v.VolumeExpand(_count, _dis, new Vector(1, 0, 0));
            }
        }

        public void GetUnitGroup(int unitBeginIndex)
        {
            if (!(_volumeList.Count > 0))
                throw new Exception(type + "未给予\"体\"信息");
            _unitGroup = new UnitGroup(type, _volumeList, unitBeginIndex, basicEdges, _qljcSectionList, _count, _dis, _color);
        }

        /// <summary>
        /// 支座：0 为起点，1 为终点，2 为两端。
        /// </summary>
        public void GetSupports(int n)
        {
            if (_unitGroup.UnitCount == 0) return;
            Unit first = _unitGroup[0];
            Unit last = _unitGroup[_unitGroup.UnitCount - 1];
            if (n == 0 || n == 2) Supports.Add(new PointInfo(first.iPt, first.iID));
            if (n == 1 || n == 2) Supports.Add(new PointInfo(last.jPt, last.jID));
        }

        /// <summary>
        /// 记录点的节点号加上前面构件的节点数
        /// </summary>
        public void RecordPtInfoIndexAdjust(int offset)
        {
            foreach (List<PointInfo> infos in _recordPtInfos)
            {
                foreach (PointInfo info in infos) info.Index += offset;
            }
        }
        #endregion

        /// <summary>
        /// 预览用的二维边，由各构件重写
        /// </summary>
        public virtual void GetEdges(bool IsEcc) { }
    }
}
