/*
 * Turns a component's polylines into a DataTable of parameter rows, and solves those rows back
 * into points. The first constructor takes GeometryData and records one "operation" row per
 * polyline holding its point range. The second takes a ready table plus a dictionary of named core
 * values. SolutionMapTable puts those values into the equation rows, builds an augmented matrix,
 * row-reduces it and stores absolute points in PointList. GetGeometryDataByCorePara then cuts
 * PointList into polylines by the operation ranges, so it must run after a successful solve;
 * AddParaMap, UpdateParaMap and RemoveParaMap edit the table between solves.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.ComponentModel;
using Geometry.Algorithms;

/// <summary>
/// 构件的原子模型，编辑Geometry的原子模型，添加几何图元，制定约束
/// 构建所有几何图元的参数列表，计算几何图元常用参数
/// 自动筛选出几何图元之间的关系式，用于驱动修改
/// </summary>
namespace Geometry
{
    /// <summary>
    /// 构件的原子模型，编辑Geometry的原子模型，添加几何图元，制定约束
    /// 构建所有几何图元的参数列表，计算几何图元常用参数
    /// 自动筛选出几何图元之间的关系式，用于驱动修改
    /// </summary>
    public class AtomPattern
    {
        /// <summary>
        /// 构件的几何数据结构; 几何图元的集合; 构件由几何图元组成; 使用多个GeometryData表示构件的几何数据
        /// 几何数据由多段线组成; operation表示是否增加或删除这块数据
        /// </summary>
        private List<GeometryData> m_GeoData;
        [Category("几何数据")]
        public List<GeometryData> GeoData
        {
            get { return m_GeoData; }
            set { m_GeoData = value; }
        }

        /// <summary>
        /// mapTable表，包含了几何图元的所有依赖关系，解析构件形状的形状公式
        /// </summary>
        private DataTable m_MapTable;
        [Category("几何数据")]
        public DataTable MapTable
        {
            get { return m_MapTable; }
            set { m_MapTable = value; }
        }

        /// <summary>
        /// 构件的中心坐标 / 构件相对于内置建筑的相对坐标
        /// </summary>
        private Point3D m_RelativePosition;
        [Category("位置")]
        public Point3D RelativePosition
        {
            get { return m_RelativePosition; }
            set { m_RelativePosition = value; }
        }

        /// <summary>
        /// Geo, Geometry example => "pts_0_x"
        /// 几何数据的参数列表，以几何数据提供的数据，附加了参数名称 等描述，pts_0_x/pts_0_y
        /// </summary>
        private List<Atom> m_GeoParaList;
        public List<Atom> GeoParaList
        {
            get { return m_GeoParaList; }
            set { m_GeoParaList = value; }
        }

        /// <summary>
        /// 构件的核心点列表
        /// 分析mapTable得到的点位置
        /// </summary>
        private List<Point3D> m_PointList;
        public List<Point3D> PointList
        {
            get { return m_PointList; }
            set { m_PointList = value; }
        }

        /// <summary>
        /// 构件的一些几何参数，提前选取的核心参数，用于替换映射表中的变量
        /// </summary>
        private Dictionary<string, float> m_CoreGeoParaList;
        public Dictionary<string, float> CoreGeoParaList
        {
            get { return m_CoreGeoParaList; }
            set { m_CoreGeoParaList = value; }
        }

        /// <summary>
        /// 构造原子模式
        /// </summary>
        /// <param name="geoData"></param>
        public AtomPattern(List<GeometryData> geoData)
        {
            //为几何图元赋值
            GeoData = new List<GeometryData>();
            // The caller's list itself is stored, so later changes to it are seen here; the
            // polylines must be in place before setOperationInMapTable reads them.
            GeoData = geoData;

            MapTable = new DataTable();
            //根据几何数据结果自动生成mapTable
            setOperationInMapTable();
        }

        /// <summary>
        /// 使用有限变量驱动
        /// </summary>
        /// <param name="coreGeoParaList"></param>
        /// <param name="mapTable"></param>
        /// <param name="relativePosition"></param>
        public AtomPattern(Dictionary<string, float> coreGeoParaList, DataTable mapTable, Point3D relativePosition)
        {
            // GeoData, GeoParaList and PointList stay null after this constructor. PointList is
            // filled only when SolutionMapTable succeeds, and GetGeometryDataByCorePara indexes
            // into it.
            CoreGeoParaList = new Dictionary<string, float>();
            CoreGeoParaList = coreGeoParaList;
            MapTable = mapTable;
            RelativePosition = relativePosition;
        }
        /// <summary>
        /// 获取几何图元的参数列表
        /// </summary>
        /// <param name="geoData"></param>
        /// <returns></returns>
        public List<Atom> GetGeoParaList(List<GeometryData> geoData)
        {
            // Builds one Atom per polyline, with three ParaData entries (x, y, z) per point. The
            // first point keeps its absolute coordinates and each later point is stored as its
            // offset from the point before it. Example: points (1,1,0) and (4,5,0) give pts_0 =
            // 1,1,0 and pts_1 = 3,4,0.
            List<Atom> listAtom = new List<Atom>();
            foreach (GeometryData geo in geoData)
            {
                // The counter restarts for each polyline, so the names in every Atom begin again
                // at pts_0.
                int i = 0;
                Atom atom = new Atom();
                atom.m_Geometry = new List<ParaData>();
                foreach (Point3D p in geo.m_Geometry)
                {
                    ParaData para = new ParaData();
                    para.m_Name = "pts_" + i;
                    Point3D pt = new Point3D();
                    if (i == 0)
                    {
                        pt = p;
                    }
                    else
                    {
                        pt = p - geo.m_Geometry[i - 1];
                    }
                    //变换 元素>>>>参数
                    para.m_Name = "pts_" + i + "_x";
                    para.m_Value = pt.x;
                    para.m_Description = "逻辑坐标";
                    atom.m_Geometry.Add(para);
                    para.m_Name = "pts_" + i + "_y";
                    para.m_Value = pt.y;
                    atom.m_Geometry.Add(para);
                    para.m_Name = "pts_" + i + "_z";
                    para.m_Value = pt.z;
                    atom.m_Geometry.Add(para);
                    i++;
                }
                atom.Operation = geo.Operation;
                listAtom.Add(atom);
            }
            return listAtom;
        }

        /// <summary>
        /// 创建新的参数映射表
        /// </summary>
        /// <returns></returns>
        public DataTable CreateParaMapTable()
        {
            // ParaMapID numbers the rows automatically. A ParaType of "operation" marks a row
            // whose ParaMap is a point range "start_end"; a row of any other type is an equation
            // that AnalysisMap reads.
            DataTable dt = new DataTable("ParaMapTable");

            DataColumn column;
            column = dt.Columns.Add("ParaMapID", typeof(int));
            column.AutoIncrement = true;
            dt.Columns.Add("ParaOrient", typeof(string));
            dt.Columns.Add("ParaType", typeof(string));
            dt.Columns.Add("ParaName", typeof(string));
            dt.Columns.Add("ParaMap", typeof(string));

            return dt;
        }

        /// <summary>
        /// 通过映射关系计算出有关联关系的点列表
        /// </summary>
        /// <param name="pointNum"></param>
        /// <param name="mapTable"></param>
        /// <returns></returns>
        public bool SolutionMapTable(int pointNum, DataTable mapTable)
        {
            //替换表里用核心参数表示的变量
            DataTable cmap = ReplaceCoreByValue(mapTable);
            // ReplaceCoreByValue rewrites the ParaMap cells of mapTable itself, so the caller's
            // table keeps the substituted numbers. In this augmented matrix, column 2i is pts_i_x,
            // column 2i+1 is pts_i_y and the last column holds the constant. Example: pointNum = 2
            // gives 4 rows and 5 columns, so z is never solved.
            Matrix mx = new Matrix(pointNum * 2, pointNum * 2 + 1);
            //转化为矩阵
            if (!AnalysisMap(cmap, pointNum, ref mx))
                return false;
            //计算矩阵
            Matrix result = mx.ReducedEchelonForm();
            // A zero on the diagonal means some coordinate is not fixed by the equations. The
            // method then returns false and leaves PointList as it was.
            if (CheckMapTable(mx, result, pointNum) != -1)
                return false;
            // After reduction, each solved variable's value sits in the constant column of its own
            // row. Row 2i gives the x offset of point i and row 2i+1 its y offset; z is always 0.
            PointList = new List<Point3D>();
            for (int i = 0; i < pointNum; i++)
            {
                string ptname = "pts_" + i;
                Point3D pt = new Point3D();
                // Rows are turned back from offsets into absolute points by adding the previous
                // point, the reverse of GetGeoParaList.
                if (i == 0)
                    pt = new Point3D((float)result[i * 2, pointNum * 2].ToDouble(), (float)result[i * 2 + 1, pointNum * 2].ToDouble(), 0);
                else
                    pt = new Point3D((float)result[i * 2, pointNum * 2].ToDouble(), (float)result[i * 2 + 1, pointNum * 2].ToDouble(), 0) + PointList[i - 1];
                PointList.Add(pt);
            }

            return true;
        }

        /// <summary>
        /// 检查表格是否可以解决
        /// 简化阶梯矩阵对角线元素为0时返回该行索引，否则返回-1
        /// </summary>
        /// <param name="mat"></param>
        /// <param name="ech"></param>
        /// <param name="pointNum"></param>
        /// <returns></returns>
        public int CheckMapTable(Matrix mat, Matrix ech, int pointNum)
        {
            ech = mat.ReducedEchelonForm();
            int i = 0;
            // The scan covers pointNum*2 diagonal entries, and the first zero found is returned.
            for (i = 0; i < pointNum * 2; i++)
            {
                if (ech[i, i] == 0)
                {
                    return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// 分析映射表
        /// </summary>
        /// <param name="coreTalbe"></param>
        /// <param name="pointNum"></param>
        /// <param name="mat"></param>
        /// <returns></returns>
        public bool AnalysisMap(DataTable coreTalbe, int pointNum, ref Matrix mat)
        {
            // index counts only equation rows, so operation rows leave no gaps in the matrix, and
            // the order of equations in the table sets the order of matrix rows.
            int index = 0;
            foreach (DataRow dr in coreTalbe.Rows)
            {
                //添加矩阵数据 -- pts_1_x
                if (dr["ParaType"].ToString() != "operation")
                {
                    string ss = dr["ParaMap"].ToString();
                    // Example with pointNum = 2 and ParaMap "pts_1_x-pts_0_x=3": the tokens are
                    // pts_1_x, pts_0_x and 3. They give coefficient 1 in column 2, -1 in column 0
                    // (because the text contains "-pts_0_x") and 3 in column 4. Coefficients are
                    // only ever 1 or -1.
                    string[] re = ss.Split('+', '-', '*', '/', '=');
                    //先存储0
                    for (int i = 0; i < pointNum * 2; i++)
                    {
                        mat[index, i] = new Fraction("0");
                    }
                    //详细接续数据
                    int k = 0;
                    foreach (string item in re)
                    {
                        string[] pay = item.Split('_');
                        int ii = 0;
                        //计算并存储
                        if (pay.Length > 1)
                        {
                            ii = Convert.ToInt32(pay[1]);
                            // Only x and y tokens place a coefficient; a token naming z matches
                            // neither branch and leaves its row unchanged.
                            if (pay[2] == "x")
                                if (ss.Contains("-" + item))
                                    mat[index, ii * 2] = new Fraction("-1");
                                else
                                    mat[index, ii * 2] = new Fraction("1");
                            else if (pay[2] == "y")
                                if(ss.Contains("-" + item))
                                    mat[index, ii * 2 + 1] = new Fraction("-1");
                                else
                                    mat[index, ii * 2 + 1] = new Fraction("1");
                        }
                        else
                        {
                            // Each token without an underscore writes the last token of the split
                            // rather than itself, so the constant has to be the right-hand side
                            // after '='.
                            mat[index, pointNum * 2] = new Fraction(re[re.Length - 1].ToString());
                        }
                        k++;
                    }
                    index++;
                }

            }
            return true;
        }

        /// <summary>
        /// 将表格 dt 中的数据用已知量 详细数据表示
        /// </summary>
        /// <param name="mapTable"></param>
        /// <returns></returns>
        public DataTable ReplaceCoreByValue(DataTable mapTable)
        {
            // newTable refers to the same DataTable as mapTable, so the caller's rows are
            // rewritten in place and that same table is returned.
            DataTable newTable = new DataTable();
            newTable = mapTable;
            foreach (DataRow dr in newTable.Rows)
            {
                string ss = dr["ParaMap"].ToString();
                Dictionary<string, float>.KeyCollection keys = CoreGeoParaList.Keys;
                // Each core name found in the text is swapped for its value by plain substring
                // replacement. Example: with {"W": 3}, "pts_1_x-pts_0_x=W" becomes
                // "pts_1_x-pts_0_x=3".
                foreach (string s in keys)
                {
                    if (ss.Contains(s))
                    {
                        float val = 0;
                        CoreGeoParaList.TryGetValue(s, out val);
                        //字符串替换
                        ss = ss.Replace(s, val.ToString());
                    }
                }
                dr["ParaMap"] = ss;
            }
            return newTable;
        }

        /// <summary>
        /// 通过表格信息和核心参数列表获取几何图元信息
        /// </summary>
        /// <param name="mapTable"></param>
        /// <returns></returns>
        public List<GeometryData> GetGeometryDataByCorePara(DataTable mapTable)
        {
            //通过映射表式和核心参数计算点的位置信息
            List<GeometryData> geoData = new List<GeometryData>();
            // Each operation row "start_end" takes PointList entries from start up to end - 1; for
            // example, "3_7" takes points 3, 4, 5 and 6. The polylines come out in the order their
            // rows appear in the table.
            foreach (DataRow dr in mapTable.Rows)
            {
                if (dr["ParaType"].ToString() == "operation")
                {
                    string ss = dr["ParaMap"].ToString();
                    string[] re = ss.Split('_');
                    int start = Convert.ToInt32(re[0]);
                    int end = Convert.ToInt32(re[1]);
                    //操作图元数据
                    GeometryData geo;
                    // GeometryData is a struct here, so its fields are assigned directly without a
                    // constructor call. Operation is set to 0 for every rebuilt polyline.
                    geo.m_Geometry = new List<Point3D>();
                    geo.Operation = 0;
                    for (int i = start; i < end; i++)
                    {
                        geo.m_Geometry.Add(PointList[i]);
                    }
                    geoData.Add(geo);
                }

            }
            return geoData;
        }

        /// <summary>
        /// 添加映射表操作数据
        /// </summary>
        private void setOperationInMapTable()
        {
            // i and j hold the running start and end counts. Example: polylines of 3 and 4 points
            // add the rows "0_3" and "3_7", which GetGeometryDataByCorePara reads as half-open
            // ranges into PointList.
            int i = 0;
            int j = 0;
            MapTable = CreateParaMapTable();
            foreach (GeometryData item in m_GeoData)
            {
                j = j + item.m_Geometry.Count;
                //添加映射表
                AddParaMap("", "operation", "", i + "_" + j);
                i = j;
            }
        }

        /// <summary>
        /// 判断字符串是否时数值类型
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        private bool isNumber(string s)
        {
            // n stays positive only if every character is either '.' or a digit as char.IsNumber
            // judges it. Any other character sets n to -1 and stops the loop, and an empty string
            // leaves n at 0, so "" gives false while "1.2" gives true.
            int n = 0;
            char[] ss = s.ToCharArray();
            for (int i = 0; i < ss.Length; i++)
            {
                if (char.IsNumber(ss[i]) || ss[i].ToString() == ".")
                {
                    n++;
                }
                else
                {
                    n = -1;
                    break;
                }
            }
            if (n > 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// 添加映射表
        /// </summary>
        /// <param name="paraOrient"></param>
        /// <param name="paraType"></param>
        /// <param name="paraName"></param>
        /// <param name="paraMap"></param>
        /// <returns></returns>
        public int AddParaMap(string paraOrient, string paraType, string paraName, string paraMap)
        {
            // The returned index is the row's position in Rows and can be passed to
            // RemoveParaMap(int) or UpdateParaMap as long as no earlier row is removed.
            DataRow row = MapTable.NewRow();
            row["ParaOrient"] = paraOrient;
            row["ParaType"] = paraType;
            row["ParaName"] = paraName;
            row["ParaMap"] = paraMap;
            MapTable.Rows.Add(row);
            return MapTable.Rows.Count - 1;
        }

        /// <summary>
        /// 移除映射表
        /// </summary>
        /// <param name="paraOrient"></param>
        /// <param name="paraType"></param>
        /// <param name="paraName"></param>
        /// <param name="paraMap"></param>
        public void RemoveParaMap(string paraOrient, string paraType, string paraName, string paraMap)
        {
            DataRow row = MapTable.NewRow();
            row["ParaOrient"] = paraOrient;
            row["ParaType"] = paraType;
            row["ParaName"] = paraName;
            row["ParaMap"] = paraMap;
            MapTable.Rows.Remove(row);
        }

        /// <summary>
        /// 移除映射行
        /// </summary>
        /// <param name="index"></param>
        public void RemoveParaMap(int index)
        {
            // Rows after index shift down by one, so indexes returned earlier by AddParaMap for
            // those rows become one too high.
            MapTable.Rows.RemoveAt(index);
        }

        /// <summary>
        /// 更新映射表
        /// </summary>
        /// <param name="paraOrient"></param>
        /// <param name="paraType"></param>
        /// <param name="paraName"></param>
        /// <param name="paraMap"></param>
        /// <param name="index"></param>
        public void UpdateParaMap(string paraOrient, string paraType, string paraName, string paraMap, int index)
        {
            // Removing and then inserting at the same position keeps the row order that
            // AnalysisMap relies on. The inserted row gets a new ParaMapID from the auto-increment
            // column.
            MapTable.Rows.RemoveAt(index);
            DataRow dr = MapTable.NewRow();
            dr["ParaOrient"] = paraOrient;
            dr["ParaType"] = paraType;
            dr["ParaName"] = paraName;
            dr["ParaMap"] = paraMap;
            MapTable.Rows.InsertAt(dr, index);
        }
    }
}
