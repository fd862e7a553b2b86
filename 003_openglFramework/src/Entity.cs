/*
 * Builds an OpenGL entity hierarchy and reads DXF drawings into it. Entity holds colours,
 * visibility, selection state and point and edge lists, with virtual drawing hooks. EntityStandard
 * adds a shared selection colour and colour swapping. EntityProfessional reads DXF records into
 * entities, and its GetLineLoopsFromDxf chains ReadAllUnitFromDXF, GetRingListFromDXF,
 * LineLoop.LineToLineLoop and LineLoop.Adjust. The result is a set of closed loops with the
 * largest first, all counterclockwise, shifted so that the midpoint between the first and last
 * lowest points of that largest loop sits at the origin. LineLoop keeps its shape twice, as
 * Point3D/Edge lists and as float vertex arrays, and different methods update each one.
 */
using System;
using System.Collections;
using OpenGL;
using Geometry;
using System.Drawing;
using System.Collections.Generic;
using System.IO;
namespace openglFramework
{
	/// <summary>
	/// Base of every drawable entity; the virtual methods are empty hooks that subclasses such as
	/// LineLoop override for drawing, bounds, picking and projection.
	/// </summary>
	[Serializable]
	public abstract class Entity
	{		
		public Color color;
		/// <summary>
		/// Secondary colour; ChangeColor sets it, while Draw here uses only color.
		/// </summary>
		public Color Edgecolor;
		protected bool selected;
        /// <summary>
        /// Edges attached to this entity; LineLoop keeps them in order so that each edge's end is
        /// the next edge's begin.
        /// </summary>
        public List<Edge> edgeList;//相连的边
		/// <summary>
		/// Geometric points; subclasses may keep a separate render copy, so changing this list does
		/// not by itself change what is drawn.
		/// </summary>
		protected List<Point3D> m_PointList;
		public int EntityID;

        private ElementType _elemType;
        public ElementType ElemType
        {
            get { return _elemType; }
            set { _elemType = value; }
        }

		protected bool visible;
		public bool Visible
		{
			get{return visible;}
			set{visible = value;}
		}

		public List<Point3D> PointList
		{
			get{ return m_PointList; }
			set{ m_PointList = value; }
		}
		public Entity(Color color){
			this.color = color;
		}

        public Entity(Color color, Color edgecolor)
        {
            this.color = color;
            this.Edgecolor = edgecolor;
        }
		public Entity(){
		}

        /// <summary>
        /// Default leaves the passed extents untouched; overrides only widen them, so the caller
        /// must seed the six values first.
        /// </summary>
        public virtual void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax) { }
        /// <summary>
        /// 渲染实体时的一些准备工作开始
        /// </summary>
        public virtual void Draw()
        {
            // Alpha is fixed at 127, so entities draw half transparent whenever blending is
            // enabled.
            gl.Color4ub(color.R, color.G, color.B, 127);
        }

        /// <summary>
        /// Screen-space counterpart of BoundingBox; overrides widen the passed rectangle with
        /// projected vertices.
        /// </summary>
        public virtual void BoundingRect(ref float left, ref float bottom, ref float right, ref float top){}

        /// <summary>
        /// Meant for colour-coded picking: the caller passes a colour mapped to an index and reads
        /// it back to find the entity.
        /// </summary>
        public virtual void DrawForSelection(Color indexMappedColor) { }

        public virtual bool Selected
        {
            get { return selected; }
            set { selected = value; }
        }

        public virtual void DrawForShadow() { }

        public virtual void Animate(int frame) { }

        public virtual void DrawEdges()
        {
        }

        public virtual void ProjectVerticesOnScreen() { }

        public virtual void ScaleNormal(float scale) { }

	}

    [Serializable]
    public abstract class EntityStandard : Entity
    {
        /// <summary>
        /// Static, so one selection colour is shared by every EntityStandard instance and
        /// SelectedColor changes it for all of them.
        /// </summary>
        protected static Color selectedColor = Color.Yellow;
        /// <summary>
        /// Holds the colour from before the last ChangeColor, for RestoreColor.
        /// </summary>
        private Color colorb;
        /// <summary>
        /// Must be set by the caller; ChangeColor does not set it, and RestoreColor does nothing
        /// while it is false.
        /// </summary>
        public bool Is_ChangeColor = false;

        public EntityStandard(Color color):base(color){}

        public EntityStandard(Color color, Color edgecolor) : base(color, edgecolor){}

        public EntityStandard(){}

        /// <summary>
        /// 更改当前色彩
        /// </summary>
        /// <param name="ModelColor"></param>
        public virtual void ChangeColor(Color ModelColor,Color EdgeColor)
        {
            // Only the fill colour is saved, so RestoreColor cannot bring back the previous
            // Edgecolor. A second ChangeColor overwrites the saved colour.
            this.colorb = this.color;
            this.color = ModelColor;
            this.Edgecolor = EdgeColor;
        }

        public void RestoreColor()
        {
            // The flag is cleared after one restore, so repeated calls restore at most once per
            // change.
            if (Is_ChangeColor)
            {
                this.color = this.colorb;
                Is_ChangeColor = false;
            }
        }

        /// <summary>
        /// Selection overrides the entity colour but keeps the same half-transparent alpha as
        /// Entity.Draw.
        /// </summary>
        public override void Draw()
        {
            if (selected)
            {
                OpenGL.gl.Color4ub(selectedColor.R, selectedColor.G, selectedColor.B, 127);
            }
            else
            {
                base.Draw();
            }
        }

        public virtual EntityStandard Duplicate()
        {
            // Returns null unless overridden; LineLoop overrides it.
            return null;
        }

        public virtual void Move(float dx, float dy, float dz) { }

        public static Color SelectedColor
        {
            get
            {
                return selectedColor;
            }
            set
            {
                selectedColor = value;
            }
        }
    }

    [Serializable]
    public class EntityProfessional:EntityStandard,IEnumerable<EntityProfessional>
    {
        public EntityProfessional(Color color):base(color){}
        public EntityProfessional():base(){}
        public EntityProfessional(Color color, Color edgecolor):base(color,edgecolor){}

        #region 交换文件操作
        public virtual igesEntity GetIgesEntity()
        {
            return null;
        }

        public virtual void WriteDXF(TextWriter fs) { }

        public List<EntityProfessional> ReadAllUnitFromDXF(TextReader reader)
        {
            // Both start as "0" so the first loop pass matches no entity and only reads the first
            // code/value pair after ENTITIES.
            string multil1 = "0", multil2 = "0";
            List<EntityProfessional> rst = new List<EntityProfessional>();
            // Skips lines until the ENTITIES section. If the reader ends first, Trim on a null
            // line throws, and a non-empty message is turned into the DXF-format exception.
            try
            {
                while (reader.ReadLine().Trim() != "ENTITIES") ;
            }
            catch (Exception ex)
            {
                if (ex.Message != "") throw new Exception("错误的DXF文件!");
            }
            // DXF is read as pairs of lines, a group code then a value; a code "0" followed by a
            // known type starts an entity, whose constructor or ReadDXF consumes its own lines
            // from the same reader.
            do
            {
                if (multil1 == "0" && multil2 == "LINE")
                    rst.Add(new Line(reader, Color.Yellow, true));
                else if (multil1 == "0" && multil2 == "LWPOLYLINE")
                    rst.Add(new LineLoop().ReadDXF(reader));
                else if (multil1 == "0" && multil2 == "CIRCLE")
                    rst.Add(new Circle(reader, Color.Yellow, true));
                else if (multil1 == "0" && multil2 == "ARC")
                    rst.Add(new Arc(reader, Color.Yellow, true));
                else if (multil1 == "0" && multil2 == "3DFACE")
                    rst.Add(new Polygon().ReadDXF(reader));
                // Advances to the next pair; other pairs are skipped, and reading stops when a
                // value is "EOF".
                GetLineCouple(reader, out multil1, out multil2);
            } while (multil2 != "EOF");
            // The reader is closed here, so callers cannot reuse it after this method returns.
            reader.Close();
            return rst;
        }

        /// <summary>
        /// Reads the next group-code line and value line, trimmed, into line1 and line2; both are
        /// empty if the reader is null, and either may be null at end of input.
        /// </summary>
        public static void GetLineCouple(TextReader theReader, out string line1, out string line2)
        {
            // Convert.ToDecimal parses with the current culture. Where "." is the decimal mark, x
            // is 1.5 and y is 1500; where "," is the decimal mark, x is 1500 and y is 1.5. So i >
            // j means the culture expects commas.
            String x = "1.500"; String y = "1,500";
            decimal i = Convert.ToDecimal(x);
            decimal j = Convert.ToDecimal(y);
            line1 = line2 = "";
            if (theReader == null) return;
            line1 = theReader.ReadLine();
            if (line1 != null)
            {
                line1 = line1.Trim();
                if (i > j)
                {
                    line1 = line1.Replace('.', ',');
                }
            }
            line2 = theReader.ReadLine();
            if (line2 != null)
            {
                line2 = line2.Trim();
                if (i > j)
                {
                    line2 = line2.Replace('.', ',');
                }
            }
            return;
        }

        /// <summary>
        /// 根据所给dxf文件，分离出其中的闭合线环
        /// </summary>
        /// <param name="reader"></param>
        public List<LineLoop> GetRingListFromDXF(TextReader reader)
        {
            // Closed shapes (circles, 3D faces, closed polylines) become loops directly; lines,
            // arcs and open polylines are broken into loose edges for chaining.
            List<EntityProfessional> entityList = ReadAllUnitFromDXF(reader);
            List<Edge> eList = new List<Edge>();
            List<LineLoop> lLlist = new List<LineLoop>();
            List<LineLoop> templine = new List<LineLoop>();//存放由线段连接成的线环
            for (int i = 0; i < entityList.Count; i++)
            {
                Circle cir = entityList[i] as Circle;
                Line li = entityList[i] as Line;
                Arc arc = entityList[i] as Arc;
                LineLoop lp = entityList[i] as LineLoop;
                Polygon plg = entityList[i] as Polygon;
                if (cir != null)
                {
                    lLlist.Add(new LineLoop(cir.edgeList));
                }
                else if (plg != null)
                {
                    lLlist.Add(new LineLoop(plg.edgeList));
                }
                else if (li != null)
                {
                    eList.Add(new Edge(li.StartPoint, li.EndPoint));
                }
                else if (arc != null)
                {
                    // Arcs are approximated by straight edges from Arc.ArcToEdge so that they can
                    // join lines in LineToLineLoop.
                    eList.AddRange(Arc.ArcToEdge(arc));
                }
                else if (lp != null)
                {
                    if (lp.isClose)
                    {
                        lLlist.Add(new LineLoop(lp.edgeList));
                    }
                    else
                    {
                        eList.AddRange(lp.edgeList);
                    }
                }
            }
            // Chains loose edges end to end; chains that do not come back to their start are
            // dropped below.
            templine = LineLoop.LineToLineLoop(eList);
            for (int i = 0; i < templine.Count; i++)
            {
                if (templine[i].isClose)
                {
                    lLlist.Add(templine[i]);
                }
            }
            // Callers can rely on at least one loop being returned; an empty result becomes an
            // exception.
            if (lLlist.Count == 0)
            {
                throw new Exception("该DXF文件内不存在闭合曲线！");
            }
            return lLlist;
        }

        /// <summary>
        /// 根据所给dxf文件，得到排序并平移后的线环
        /// </summary>
        /// <param name="reader"></param>
        public List<LineLoop> GetLineLoopsFromDxf(TextReader reader)
        {
            List<Face> lf = new List<Face>();//存放线环对应的面
            Vector v = new Vector();//设置移动向量
            List<Edge> eList = new List<Edge>();
            List<Point3D> pList = new List<Point3D>();
            List<LineLoop> lLlist = GetRingListFromDXF(reader);
            // Puts the largest loop first and makes every loop counterclockwise; the list is
            // non-empty here because GetRingListFromDXF throws otherwise.
            LineLoop.Adjust(ref lLlist);

            // Collects the points of the first loop that share its minimum y, using exact float
            // equality. A lower point resets the list to that point alone.
            pList.Add(lLlist[0].PointList[0]);
            for (int i = 1; i < lLlist[0].PointList.Count; i++)
            {
                if (lLlist[0].PointList[i].y == pList[0].y)
                {
                    pList.Add(lLlist[0].PointList[i]);
                }
                else if (lLlist[0].PointList[i].y < pList[0].y)
                {
                    pList[0] = lLlist[0].PointList[i];
                    pList.RemoveRange(1, pList.Count - 1);
                }
            }
            // Shift that moves the midpoint of the first and last collected lowest points to the
            // origin. For a loop (0,0),(4,0),(4,3),(0,3) the lowest points are (0,0) and (4,0), so
            // v = (-2, 0, 0).
            v = new Vector(-(pList[0].x + pList[pList.Count - 1].x) / 2,
                -(pList[0].y + pList[pList.Count - 1].y) / 2,
                -(pList[0].z + pList[pList.Count - 1].z) / 2);
            //平移所有线环
            for (int j = 0; j < lLlist.Count; j++)
            {
                // Every loop gets the same shift so the loops keep their relative positions; only
                // edges and PointList move, not the render vertices.
                lLlist[j].Move(v);
            }
            return lLlist;
        }
        #endregion

        #region IEnumerator接口
        public IEnumerator<EntityProfessional> GetEnumerator()
        {
             throw new Exception("The method or operation is not implemented.");
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
             throw new Exception("The method or operation is not implemented.");
        }
        #endregion
    }

    [Serializable]
    public class LineLoop : EntityProfessional		//正式线环类
    {
        //在此声明3维显示线环的点集和2维显示的 顶点数组
        protected Single[][] vertices;
        /// <summary>
        /// Screen-projected {x,y} per vertex, allocated by those same constructors and filled by
        /// ProjectVerticesOnScreen.
        /// </summary>
        protected Single[][] vertices2D;
        //线宽
        public int width;
        /// <summary>
        /// Ends of an open chain; LineLinkDetect compares new edges against these to extend the
        /// chain at either end.
        /// </summary>
        private Geometry.Point3D beginPoint, endPoint;//初始点和终止点
        /// <summary>
        /// True when the last point is joined back to the first, either by an extra closing edge or
        /// by matching end points.
        /// </summary>
        public bool isClose;//线环是否闭合

        public LineLoop() { }

        /// <summary>
        /// Builds one edge per consecutive point pair, plus a closing edge from the last point to
        /// the first when isClose is set. Three points give two edges when open and three when
        /// closed. beginPoint and endPoint are not set here.
        /// </summary>
        public LineLoop(List<Point3D> pointList, bool isClose)
        {
            this.isClose = isClose;
            this.edgeList = new List<Edge>();
            this.m_PointList = pointList;
            for (int i = 0; i < pointList.Count - 1; i++)
            {
                edgeList.Add(new Edge(pointList[i], pointList[i + 1]));
            }
            if (isClose)
            {
                edgeList.Add(new Edge(pointList[pointList.Count - 1], pointList[0]));
            }
        }

        /// <summary>
        /// Requires a non-empty, chained edge list; the list is kept, not copied, so later changes
        /// to it affect this loop.
        /// </summary>
        public LineLoop(List<Edge> edgeList)
        {
            beginPoint = edgeList[0].beginPoint;
            endPoint = edgeList[edgeList.Count - 1].endPoint;
            this.edgeList = edgeList;
            m_PointList = new List<Point3D>();
            foreach (Edge item in edgeList)
            {
                m_PointList.Add(item.beginPoint);
            }
            // Closed when the first edge starts where the last ends. Edges A-B, B-C, C-A give
            // points A, B, C and a closed loop; edges A-B, B-C give A, B, C and an open one.
            if (edgeList[0].beginPoint == edgeList[edgeList.Count - 1].endPoint)
            {
                isClose = true;
            }
            else
            {
                isClose = false;
                m_PointList.Add(edgeList[edgeList.Count - 1].endPoint);
            }
        }

        //单个边构造线环
        public LineLoop(Edge edge)
        {
            // Leaves m_PointList null; it serves as the seed chain for LineToLineLoop, which
            // rebuilds loops through the edge-list constructor.
            this.edgeList = new List<Edge>();
            beginPoint = edge.beginPoint;
            endPoint = edge.endPoint;
            edgeList.Add(edge);
            isClose = false;
        }

        //线环取反
        private void Negation()
        {
            //从新生成一个和自身形状相同的线环
            m_PointList.Reverse();
            // Rebuilds the edges from the reversed points so that they follow the new direction,
            // keeping the loop's closed or open state.
            this.edgeList = new LineLoop(m_PointList, isClose).edgeList;
        }

        /// <summary>
        /// 逆时针方向
        /// </summary>
        public void ConterClockWise()
        {
            // The face normal's z sign gives the winding in the XY plane: negative z means
            // clockwise when seen from +z, so the loop is reversed.
            Face f = new Face(edgeList);
            new Geometry.Face().GetNormalOfFace(ref f);
            f.Normal.Normalize();
            if (f.Normal.z < 0)
                Negation();
        }

        /// <summary>
        /// 顺时针方向
        /// </summary>
        public void ClockWise()
        {
            Face f = new Face(edgeList);
            new Geometry.Face().GetNormalOfFace(ref f);
            f.Normal.Normalize();
            if (f.Normal.z > 0)
                Negation();
        }

        /// <summary>
        /// 线环平移，移动各边并重建点集
        /// </summary>
        /// <param name="V"></param>
        public void Move(Vector V)
        {
            for (int i = 0; i < edgeList.Count; i++)
            {
                // Edges are replaced with new ones rather than moved in place; points are then
                // taken from the shifted edges. The vertices array is not shifted.
                Point3D NewBeginPoint = edgeList[i].beginPoint + V;
                Point3D NewEndPoint = edgeList[i].endPoint + V;
                edgeList[i] = new Edge(NewBeginPoint, NewEndPoint);

            }
            m_PointList = new LineLoop(edgeList).m_PointList;
        }

        /// <summary>
        /// 线环排序，将面积最大的工件轮廓线置于链表首位，其余线环沿逆时针方向标志
        /// </summary>
        /// <param name="lLlistIn">不规则轮廓线环</param>
        public static void Adjust(ref List<LineLoop> lLlistIn)
        {
            int p = 0;
            float maxArea = 0;

            // A single loop is only oriented; no area comparison is needed.
            if (lLlistIn.Count == 1)  //只有一个线圈
            {
                lLlistIn[0].ConterClockWise();
                return;
            }
            for (int i = 0; i < lLlistIn.Count; i++)
            {
                // Absolute area, so winding does not matter. Ties keep the earlier loop because
                // the test is strict, and if every area is 0 the first loop stays first.
                float area = (float)Math.Abs(new Face().PolygonArea3D(lLlistIn[i].PointList));
                if (area > maxArea)
                {
                    p = i;
                    maxArea = area;
                }
            }

            // Moves the largest loop, taken as the outer contour, to index 0; the others keep
            // their relative order.
            LineLoop TmpLineloop = lLlistIn[p];
            lLlistIn.RemoveAt(p);
            lLlistIn.Insert(0, TmpLineloop);
            //外轮廓沿逆时针
            for (int i = 0; i < lLlistIn.Count; i++)
            {
                lLlistIn[i].ConterClockWise();
            }
        }

        #region LineLink

        //由线的边构造线环
        private static LineLoop Insert(LineLoop lineLoop, Geometry.Edge edge)
        {
            // Changes the existing loop's edge list in place, then rebuilds so that beginPoint,
            // endPoint, points and isClose reflect the new edge.
            List<Geometry.Edge> eList = lineLoop.edgeList;
            eList.Insert(0, edge);
            lineLoop = new LineLoop(eList);
            return lineLoop;
        }

        private static LineLoop Add(LineLoop lineLoop, Geometry.Edge edge)
        {
            List<Geometry.Edge> eList = lineLoop.edgeList;
            eList.Add(edge);
            lineLoop = new LineLoop(eList);
            return lineLoop;
        }

        /// <summary>
        /// Tries the four ways the edge can touch the chain's ends and flips the edge when needed
        /// so the chain stays head to tail. It returns false when no end matches.
        /// </summary>
        private static bool LineLinkDetect(ref LineLoop lineLoop, ref Geometry.Edge edge)
        {
            if (lineLoop.beginPoint == edge.beginPoint)
            {
                // Edge starts at the chain's start, so it is reversed to end there and then put in
                // front.
                edge = new Geometry.Edge(edge.endPoint, edge.beginPoint);
                lineLoop = Insert(lineLoop, edge);
                return true;
            }
            else if (lineLoop.beginPoint == edge.endPoint)
            {
                lineLoop = Insert(lineLoop, edge);
                return true;
            }
            else if (lineLoop.endPoint == edge.beginPoint)
            {
                lineLoop = Add(lineLoop, edge);
                return true;
            }
            else if (lineLoop.endPoint == edge.endPoint)
            {
                // Edge ends at the chain's end, so it is reversed to start there and then
                // appended.
                edge = new Geometry.Edge(edge.endPoint, edge.beginPoint);
                lineLoop = Add(lineLoop, edge);
                return true;
            }
            else return false;
        }

        #endregion

        //线运算,先去除相同点
        public static List<LineLoop> LineToLineLoop(List<Geometry.Edge> list)
        {
            List<LineLoop> lineLoopList = new List<LineLoop>();
            for (int i = 0; i < list.Count; i++)
            {
                // Drops zero-length edges first; i-- re-examines the element that slides into the
                // removed slot. This changes the caller's list.
                if (list[i].beginPoint == list[i].endPoint)
                {
                    list.RemoveAt(i);
                    i--;
                }
            }
            if (list.Count == 0)
                return lineLoopList;
            else
            {
                do
                {
                    // Each outer pass seeds a chain with the first remaining edge and consumes
                    // every edge it can link.
                    Geometry.Edge temp = list[0];
                    LineLoop lineloop = new LineLoop(temp);
                    list.RemoveAt(0);
                    bool detect = true;
                    for (int i = 0; i < list.Count; i++)
                    {
                        temp = list[i];
                        detect = LineLinkDetect(ref lineloop, ref temp);
                        if (detect)
                        {
                            list.RemoveAt(i);
                            // After a link the chain's ends have changed, so scanning restarts
                            // from index 0. The pass ends only after a full scan links nothing.
                            // Edges B-C, C-A, A-B seeded with A-B: B-C is appended, then C-A
                            // closes the loop.
                            i = -1;//!注意这里的写法
                        }
                    }
                    lineLoopList.Add(lineloop);
                }
                while (list.Count != 0);
                return lineLoopList;
            }
        }

        /// <summary>
        /// 去除过短的线段
        /// </summary>
        /// <param name="edgeList"></param>
        public static void RemoveSomeEdge(float precision, ref List<Geometry.Edge> edgeList)
        {
            //去除第一个
            for (int i = 0; i < edgeList.Count; i++)
            {
                // Strips short edges at the head by always testing index 0.
                if (edgeList[0].Length < precision)
                    edgeList.RemoveAt(0);
                else
                    break;
            }
            for (int i = 1; i < edgeList.Count - 1; i++)
            {
                if (edgeList[i].Length < precision)
                {
                    // An interior short edge is removed and the previous edge is stretched to the
                    // next edge's start, so the chain stays connected. i-- re-checks the edge that
                    // moved into slot i.
                    edgeList.RemoveAt(i);
                    edgeList[i - 1].endPoint = edgeList[i].beginPoint;
                    i--;
                }
            }
            // The last edge is excluded from the loop above and checked here; an emptied list ends
            // in an exception.
            if (edgeList[edgeList.Count - 1].Length < precision)
                edgeList.RemoveAt(edgeList.Count - 1);
            if (edgeList.Count <= 0)
                throw new Exception("Precision error!");
        }
        public LineLoop(List<Point3D> pointList, Color color, int width, bool visible) : base(color)	 //没有法向量构造，传入参数点集，颜色，线宽，是否可见
		{
			this.PointList = new List<Point3D>();
			this.PointList = pointList;
			this.width = width;		//设置线宽
			this.visible = visible; //设置是否可见

            // One projection slot per point, filled by ProjectVerticesOnScreen.
            this.vertices2D = new Single[pointList.Count][];
			bool n = GetVertices();
			if(!n){
                return;
			}
		}

		/// <summary>
		/// Points and vertices are taken from each edge's beginPoint, so a closed edge list does
		/// not repeat its start point.
		/// </summary>
		public LineLoop(List<Geometry.Edge> edgeList,Color color,int width):base(color)	 //直接传入有向边集！！！
        {
            this.PointList = new List<Point3D>();
            this.width = width;
            this.vertices2D = new float[edgeList.Count][];
            bool n = GetVerticesForEdge(edgeList);
            if (!n)
            {
                return;
            }
            // Assigned only after vertices are built; a null edgeList returns early and leaves
            // edgeList unset.
            this.edgeList = edgeList;
        }

		//默认行为，得到线环的各顶点坐标
		public bool GetVertices()
		{
            if (this.PointList == null)
				return false;
			int count = this.PointList.Count;
			this.vertices = new float[count][];
			// Copies each point's coordinates into a new three-float array in list order.
			IEnumerator<Point3D> pointIterator  = PointList.GetEnumerator();
			for(int i = 0;pointIterator.MoveNext();i++)
			{
				vertices[i] = new Single[3];
				vertices[i][0] = pointIterator.Current.x;
				vertices[i][1] = pointIterator.Current.y;
				vertices[i][2] = pointIterator.Current.z;
			}
			return true;
		}

        /// <summary>
        /// 根据边集构建
        /// </summary>
        /// <param name="edgeList"></param>
        /// <returns></returns>
        public bool GetVerticesForEdge(List<Edge> edgeList)
        {
            if (edgeList == null)
                return false;
            int count = edgeList.Count;
            this.vertices = new float[count][];
            int i = 0;
            foreach (Edge e in edgeList)
            {
                PointList.Add(e.beginPoint);//获取点集，用于重建线环
                vertices[i] = new Single[3];
                vertices[i][0] = e.beginPoint.x;
                vertices[i][1] = e.beginPoint.y;
                vertices[i][2] = e.beginPoint.z;
                i++;
            }
            return true;
        }

        //线环自身的包围盒
        public override void BoundingBox(ref float xMin,ref float yMin,ref float zMin,ref float xMax,ref float yMax,ref float zMax)
        {
            // Only widens the passed extents using the render vertices; an empty vertices array
            // leaves them as given.
            foreach(Single[] item in vertices){
				if(item[0]<xMin) xMin = item[0];
				if(item[0]>xMax) xMax = item[0];
				if(item[1]<yMin) yMin = item[1];
				if(item[1]>yMax) yMax = item[1];
				if(item[2]<zMin) zMin = item[2];
				if(item[2]>zMax) zMax = item[2];
			}
		}

        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            // Projects first so that vertices2D matches the current view before it is scanned.
            ProjectVerticesOnScreen();
            foreach (Single[] item in vertices2D)
            {
                if (item[0] < left) left = item[0];
                if (item[0] > right) right = item[0];
                if (item[1] < bottom) bottom = item[1];
                if (item[1] > top) top = item[1];
            }
        }

        //然后进行线环自身属性的转化,线环渲染
		public override void Draw()
		{
            base.Draw();
			OpenGL.gl.LineWidth(width);
			// LINE_STRIP leaves the last vertex unjoined to the first, whereas the selection and
			// edge passes use LINE_LOOP and close the outline.
			OpenGL.gl.Begin(OpenGL.gl.LINE_STRIP);//设置渲染方式
			foreach(Single[] item in vertices){
				OpenGL.gl.Vertex3fv(item);	//每次绘图顶点的描述函数
			}
			OpenGL.gl.End();//完成描述
		}//与三维顶点在屏幕的投影无关

        //在显示界面实际的渲染方式
        public override void DrawForSelection(Color indexMappedColor)
        {
            // Colour without alpha and no call to base.Draw, so the picked colour is exactly the
            // index-mapped one.
            OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            OpenGL.gl.Enable(OpenGL.gl.LINE_STIPPLE);
            OpenGL.gl.Begin(OpenGL.gl.LINE_LOOP);
            foreach(Single[] item in vertices)
			{
				OpenGL.gl.Vertex3fv(item);	//顶点的描述函数
			}
			OpenGL.gl.End();
            OpenGL.gl.Disable(OpenGL.gl.LINE_STIPPLE);
        }

        //描绘线环的边框
        public override void DrawEdges()
        {
            // Sets the normal or selected colour before outlining the vertices as a closed loop.
            base.Draw();
            OpenGL.gl.Begin(OpenGL.gl.LINE_LOOP);
            foreach (Single[] item in vertices)
            {
                OpenGL.gl.Vertex3fv(item);	//顶点的描述函数
            }
            OpenGL.gl.End();
        }

        //绘制阴影的方式
        public override void DrawForShadow()
        {
            //线环没有阴影
        }

        //复制线环
        public override EntityStandard Duplicate()	//复制线环
		{
			// Rebuilds from the render vertices rather than PointList, so the copy reflects any
			// Move(dx,dy,dz) applied to this loop.
			List<Geometry.Point3D> l = new List<Geometry.Point3D>();
			foreach(Single[] item in vertices){
				Geometry.Point3D s = new Geometry.Point3D();
				s.x = item[0];
				s.y = item[1];
				s.z = item[2];
				l.Add(s);
			}
            return new LineLoop(l, color, width, visible);
		}

        public override void ProjectVerticesOnScreen()
		{
			int count = 0;
			foreach(Single[] item in vertices){
				float dx,dy,dz;
				// Only the first two outputs of Label.Project are kept as screen x and y; the
				// third is discarded.
				Label.Project(item[0],item[1],item[2],out dx,out dy,out dz);
				vertices2D[count] = new float[2]{dx,dy};
				count++;
			}
		}

		public override igesEntity GetIgesEntity()	//获取线环
		{
			// Builds the IGES entity from the first two vertices only, passing 8 as the third
			// argument.
			return new igesLine(vertices[0],vertices[1],8);
		}

        public override void Move(float dx,float dy,float dz)		//平移线环
		{
			// Shifts the render vertices only; PointList and edgeList keep their old coordinates.
			foreach(Single[] item in vertices){
				item[0] += dx;
				item[1] += dy;
				item[2] += dz;
			}
		}
		/// <summary>
		/// Writes an LWPOLYLINE header with colour group 62, then coordinate pairs with groups
		/// 10/20/30 and 11/21/31 for consecutive vertices, starting at index 1.
		/// </summary>
		public override void WriteDXF(TextWriter fs)	//输出dxf指示符
		{
			fs.WriteLine("  0");
			fs.WriteLine("LWPOLYLINE");
			fs.WriteLine("  62");
			fs.WriteLine("   7");
			fs.WriteLine(" 10");
			for(int count = 1;count + 1<this.PointList.Count;count++){
                fs.WriteLine(vertices[count][0]);
				fs.WriteLine(" 20");
				fs.WriteLine(vertices[count][1]);
				fs.WriteLine(" 30");
				fs.WriteLine(vertices[count][2]);
				fs.WriteLine(" 11");
				fs.WriteLine(vertices[count+1][0]);
				fs.WriteLine(" 21");
				fs.WriteLine(vertices[count+1][1]);
				fs.WriteLine(" 31");
				fs.WriteLine(vertices[count+1][2]);
			}
		}
        //从DXF文档中创建线环
		public LineLoop ReadDXF(TextReader reader)
		{
			// Reads pairs until num reaches mulnum: group 90 gives the vertex count, 70 the closed
			// flag (any value but "0" means closed), 10 an x, and 20 a y that completes a point
			// with z = 0.
			string multil1 = "0",multil2 = "0";
			float x = 0,y = 0;
			int num = 0;//线段数
			// Starts at 1, so reading stops after the first point unless a group 90 count comes
			// before it.
			int mulnum = 1;//线段数
			bool isClose = false;
			List<Point3D> oldp = new List<Point3D> ();
			do
			{			
				EntityProfessional.GetLineCouple(reader,out multil1,out multil2);
				if(multil1 == "90")
					mulnum = Convert.ToInt32(multil2);
				if(multil1 == "70")
					isClose = (multil2 =="0")? false:true ;
                if (multil1 == "10")
                { 
                    x =(float)Convert.ToDouble(multil2);
                }
				if(multil1 == "20")
				{
					y = (float)Convert.ToDouble(multil2);//读取坐标
                    oldp.Add(new Point3D(x, y, 0));
					num++;//线段数
				}
			}while(num < mulnum);
            // Builds the loop's edges, plus a closing edge when the closed flag was set. The
            // returned loop is new and this instance is unchanged.
            LineLoop lp = new LineLoop(oldp, isClose);
            return lp;
		}
    }
}
