/*
 * Holds the in-memory finite-element model that the 3D view draws: nodes keyed by id, named series
 * (groups), solid cells, beams, trusses, and empty collections for loads, trucks, constraints and
 * per-type result data. Nodes must be added with AddNodeValue and groups with AddSolidSerie before
 * elements, because each element adder looks up its node ids and its SeriID in those dictionaries.
 * Every element adder stores the new element both in its series' list and in the id-keyed
 * dictionary for its type. The min/max result fields start at opposite extremes and are reset by
 * initialExtreStress and initialDis.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Geometry;
using System.Drawing;


namespace openglFramework
{
    [Serializable]
    public partial class Bridge3DShow
    {
        /// <summary>
        /// Running minimum for solid stress, seeded with +1e10 in all eight components so that any
        /// real result below that replaces it when a smaller value is kept.
        /// </summary>
        private StressVector stressMin = new StressVector(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
        /// <summary>
        /// Running maximum seeded with -1e10 in all eight components, the mirror of stressMin, so
        /// the first real value compared with it wins.
        /// </summary>
        private StressVector stressMax = new StressVector(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
        private BeamVector ForceMin = new BeamVector(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
        private BeamVector ForceMax = new BeamVector(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
        /// <summary>
        /// Truss force extremes follow the same seeding: the maximum starts at -1e10 and the
        /// minimum at +1e10 for each of the three components.
        /// </summary>
        private TrussVector TrussForceMax = new TrussVector(-10000000000, -10000000000, -10000000000);
        private TrussVector TrussForceMin = new TrussVector(10000000000, 10000000000, 10000000000);
        // 针对板单元应力、应变、内力结果的初始最大最小值定义
        private ShellVector ShellVectorMax = new ShellVector(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
        /// <summary>
        /// Shell generalized-force minimum, six components at +1e10; its maximum partner is seeded
        /// at -1e10.
        /// </summary>
        private ShellVector ShellVectorMin = new ShellVector(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
        /// <summary>
        /// Shell strain and shell stress extremes carry eight components each, seeded the same way:
        /// -1e10 for maxima, +1e10 for minima.
        /// </summary>
        private ShellStrain ShellStrainMax = new ShellStrain(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
        private ShellStrain ShellStrainMin = new ShellStrain(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
        private ShellStress ShellStressMax = new ShellStress(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
        private ShellStress ShellStressMin = new ShellStress(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
        /// <summary>
        /// Film force extremes have three components; initialExtreStress rebuilds these together
        /// with every other min/max pair above.
        /// </summary>
        private FilmForce FilmForceMax = new FilmForce(-10000000000, -10000000000, -10000000000);
        private FilmForce FilmForceMin = new FilmForce(10000000000, 10000000000, 10000000000);
        // 初始最大最小位移值
        private double dismin = 1000000.0;
        /// <summary>
        /// Displacement extremes use a narrower sentinel of ±1e6 rather than ±1e10; initialDis
        /// restores exactly these two starting values.
        /// </summary>
        private double dismax = -1000000.0;

        /// <summary>
        /// Starts at zero; nothing in this class changes it.
        /// </summary>
        private int insecnum = 0;


        /// <summary>
        /// Seeded so that xMax starts below and xMin above any coordinate within ±10000, making the
        /// first coordinate compared replace both.
        /// </summary>
        private double xMax = -10000;
        private double xMin = 10000;

        #region 一些全局变量

        /// <summary>
        /// 变量 判断是否为原始界面
        /// </summary>
        private bool _IsshowOrigianl = false;
        /// <summary>
        /// 变量 是否添加Z轴坐标 因为我们某些显示是专门针对梁单元的 在2D视图下也能显示吊杆 所以要添加Z轴上的坐标
        /// </summary>
        private bool _Isaddzz = true;

        private int MNNID;
        private int MXNID;
        /// <summary>
        ///  系列名称
        /// </summary>
        private Dictionary<int, Series> _SeriesList;
        /// <summary>
        /// 节点总列表
        /// </summary>
        private Dictionary<int, Node> _NodeList;
        /// <summary>
        /// 实体单元总列表 
        /// </summary>
        private Dictionary<int, Cell> _CellList;
        /// <summary>
        /// 板单元总列表
        /// </summary>
        private Dictionary<int, Shell> _Shelllist;
        /// <summary>
        /// 梁单列表
        /// </summary>
        private Dictionary<int, Beam> _BeamList;
        /// <summary>
        /// 索单元列表
        /// </summary>
        private Dictionary<int, Truss> _TrussList;
        /// <summary>
        /// Truck and load lists are keyed by int, and each key can hold several entries, since the
        /// value is a list.
        /// </summary>
        private Dictionary<int, List<Truck>> TruckList;
        /// <summary>
        /// 荷载列表
        /// </summary>
        private Dictionary<int, List<Load>> LoadList;
        /// <summary>
        /// 边界条件列表
        /// </summary>
        private List<FEMConstraint> ConstraintList;
        /// <summary>
        /// 数表 各类单元节点总数
        /// </summary>
        private Dictionary<string, int> _AllCellNum;

        /// <summary>
        /// 数据文件中液体分析类型
        /// </summary>
        private int _LISANFA;

        /// <summary>
        /// Maps a name string to a count; AddAllNodeNum fills it, and a repeated name makes
        /// Dictionary.Add throw.
        /// </summary>
        public Dictionary<string, int> AllCellNum
        {
            get { return _AllCellNum; }
            set { _AllCellNum = value; }
        }

        /// <summary>
        /// Plain integer read from the data file; this class only stores it.
        /// </summary>
        public int LISANFA
        {
            get { return _LISANFA; }
            set { _LISANFA = value; }
        }

        /// <summary>
        /// 死活单元 变化信息
        /// </summary>
        private List<CellDeadTime> cellsDeadTime;

        /// <summary>
        /// One dictionary per element type (solid, shell, truss, beam), each keyed by int; the
        /// constructor creates all four empty.
        /// </summary>
        private Dictionary<int, SolidNodeIndexExtre> Solid_ExtreNodes;
        private Dictionary<int, ShellNodeIndexExtre> Shell_ExtreNodes;
        private Dictionary<int, TrussNodeIndexExtre> Truss_ExtreNodes;
        private Dictionary<int, BeamNodeIndexExtre> Beam_ExtreNodes;

        /// <summary>
        /// Triangle faces, a separate cell list and a two-level cell dictionary, all created empty
        /// in the constructor so callers can add to them without null checks.
        /// </summary>
        private List<TriangularFace> Triangles;
        private List<Cell> ProCelllist;

        /// <summary>
        /// Display colours; the constructor defaults them to black for cell ids and blue for node
        /// ids.
        /// </summary>
        private Color _CellIDColor;
        private Color _NodeIDColor;
        Dictionary<int, Dictionary<int, Cell>> SubdivisionCells;
        /// <summary>
        /// 添加单元ID和第几个系列的对应关系
        /// </summary>
        private Dictionary<int, int> _CellIDInEntity;



        #endregion

        #region 获取到森林的一些全局列表
        /// <summary>
        /// 获取或者设置 模块中格段的对应关系
        /// </summary>
        public Dictionary<int, int> CellIDInEntity
        {
            get { return _CellIDInEntity; }
            set { _CellIDInEntity = value; }
        }
        /// <summary>
        /// 获取或设置 格段颜色
        /// </summary>
        public Color CellIDColor
        {
            get { return _CellIDColor; }
            set { _CellIDColor = value; }
        }
        /// <summary>
        /// 获取或设置 节点颜色
        /// </summary>
        public Color NodeIDColor
        {
            get { return _NodeIDColor; }
            set { _NodeIDColor = value; }
        }
        /// <summary>
        /// 节点总列表
        /// </summary>
        public Dictionary<int, Node> NodeList
        {
            get { return _NodeList; }
            set { _NodeList = value; }
        }
      

        /// <summary>
        /// 板单元总列表
        /// </summary>
        public Dictionary<int, Shell> Shelllist
        {
            get { return _Shelllist; }
            set { _Shelllist = value; }
        }

        /// <summary>
        /// 系列名称
        /// </summary>
        public Dictionary<int, Series> SeriesList
        {
            get { return _SeriesList; }
            set { _SeriesList = value; }
        }
        /// <summary>
        /// 实体单元总列表
        /// </summary>
        public Dictionary<int, Cell> CellList
        {
            get { return _CellList; }
            set { _CellList = value; }
        }
        public Dictionary<int, Beam> BeamList
        {
            get { return _BeamList; }
            set { _BeamList = value; }
        }
        public Dictionary<int, Truss> TrussList
        {
            get { return _TrussList; }
            set { _TrussList = value; }
        }

        /// <summary>
        /// 变量 判断是否为原始界面
        /// </summary>
        public bool IsshowOrigianl
        {
            get { return _IsshowOrigianl; }
            set { _IsshowOrigianl = value; }
        }

        /// <summary>
        /// 变量 梁单元等效参数
        /// </summary>
        private float _EqualWidth;
        public float EqualWidth
        {
            get { return _EqualWidth; }
            set { _EqualWidth = value; }
        }

        /// <summary>
        /// 变量 是否添加Z轴坐标 因为我们某些显示是专门针对梁单元的 在2D视图下也能显示吊杆 所以要添加Z轴上的坐标
        /// </summary>
        public bool Isaddzz
        {
            get { return _Isaddzz; }
            set { _Isaddzz = value; }
        }
        #endregion

        /// <summary>
        /// Message suffix ("node does not exist, please check the data") appended after the cell id
        /// and node id when a solid adder cannot find a node.
        /// </summary>
        string NODEDISCRIB = "号节点不存在,请检查数据！";
        #region Constructor
        /// <summary>
        /// 构造函数
        /// </summary>
        public Bridge3DShow()
        {
            // Every collection is created here so the Add* methods can call Add directly; they all
            // assume a non-null dictionary.
            _SeriesList = new Dictionary<int, Series>();
            _NodeList = new Dictionary<int, Node>();
            _CellList = new Dictionary<int, Cell>();
            // 初始化板单元
            _Shelllist = new Dictionary<int, Shell>();
            // 增加梁单元
            _BeamList = new Dictionary<int, Beam>();
            // 增加索单元
            TrussList = new Dictionary<int, Truss>();
            // 增加车辆系列
            TruckList = new Dictionary<int, List<Truck>>();
            // 增加荷载
            LoadList = new Dictionary<int, List<Load>>();
            // Constraints are a plain list with no key, so duplicates are not rejected the way the
            // id-keyed dictionaries reject them.
            this.ConstraintList = new List<FEMConstraint>();
            // 增加单元死活 变化信息
            this.cellsDeadTime=new List<CellDeadTime>();
            // The four per-type dictionaries start empty; no adder in this class writes to them.
            this.Solid_ExtreNodes = new Dictionary<int, SolidNodeIndexExtre>();
            this.Shell_ExtreNodes = new Dictionary<int, ShellNodeIndexExtre>();
            this.Truss_ExtreNodes = new Dictionary<int, TrussNodeIndexExtre>();
            this.Beam_ExtreNodes = new Dictionary<int, BeamNodeIndexExtre>();
            this.Triangles = new List<TriangularFace>();
            this.ProCelllist = new List<Cell>();
            this.SubdivisionCells = new Dictionary<int, Dictionary<int, Cell>>();
            // Default id label colours, which the CellIDColor and NodeIDColor properties can
            // replace later.
            _CellIDColor = Color.Black;
            _NodeIDColor = Color.Blue;
            // Starts empty; CellIDInEntity can replace the whole dictionary through its setter.
            this._CellIDInEntity = new Dictionary<int, int>();
            _AllCellNum = new Dictionary<string, int>();
        }
        /// <summary>
        /// Rebuilds every stress, force, strain and film extreme with the same sentinels as the
        /// field initializers. Call it before scanning a new result set, otherwise the old extremes
        /// stay and a smaller range can never show.
        /// </summary>
        public void initialExtreStress()
        {
            // New objects are assigned instead of editing the old ones, so any reference a caller
            // kept to the earlier extremes is left unchanged.
            this.stressMin = new StressVector(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
            this.stressMax = new StressVector(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
            this.ForceMin = new BeamVector(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
            this.ForceMax = new BeamVector(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
            this.TrussForceMax = new TrussVector(-10000000000, -10000000000, -10000000000);
            this.TrussForceMin = new TrussVector(10000000000, 10000000000, 10000000000);
            this.ShellVectorMax = new ShellVector(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
            this.ShellVectorMin = new ShellVector(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
            this.ShellStrainMax = new ShellStrain(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
            this.ShellStrainMin = new ShellStrain(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
            this.ShellStressMax = new ShellStress(-10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000, -10000000000);
            this.ShellStressMin = new ShellStress(10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000, 10000000000);
            this.FilmForceMax = new FilmForce(-10000000000, -10000000000, -10000000000);
            this.FilmForceMin = new FilmForce(10000000000, 10000000000, 10000000000);
        }

        /// <summary>
        /// Resets only the displacement pair; the stress and force extremes need
        /// initialExtreStress.
        /// </summary>
        public void initialDis()
        {
            // Same ±1e6 sentinels as the field declarations, so the next displacement compared
            // replaces both.
            dismin = 1000000;
            dismax = -1000000;
        }
        #endregion

        #region 添加节点值
        /// <summary>
        /// 添加节点到节点列表
        /// </summary>
        /// <param name="nodeId">节点ID</param>
        /// <param name="pt">点的坐标</param>
        /// <returns>true添加成功</returns>
        public bool AddNodeValue(int nodeId, Point3D pt)
        {
            // The second constructor argument is the number of nodes already stored, giving each
            // node its insertion position: the first node added gets 0, the third gets 2, whatever
            // its nodeId.
            Node node = new Node(pt, _NodeList.Count);
            node.NodeID = nodeId;
            // Dictionary.Add throws ArgumentException on a repeated nodeId, and nothing here
            // catches it, so the method returns true only when the node was actually stored.
            this.NodeList.Add(nodeId, node);
            return true;
        }

        public bool AddAllNodeNum(string snam, int num)
        {
            // Throws on a repeated name; otherwise it always reports true.
            this.AllCellNum.Add(snam, num);
            return true;
        }
        #endregion
        #region 增加实体单元系列
        /// <summary>
        /// 首先要增加实体单元系列
        /// </summary>
        /// <param name="groupID">系列ID</param>
        /// <param name="serieName">系列名称</param>
        public void AddSolidSerie(int GroupID, string serieName)
        {
            // The series is keyed by the caller's GroupID, not by insertion order; element adders
            // later index SeriesList with that same id, and a repeated GroupID throws.
            Series serie = new Series(serieName);
            // Stored before any element is added, which is what lets the AddSolid and AddBeam
            // overloads find their group by SeriID.
            this.SeriesList.Add(GroupID, serie);
        }
        #endregion

        #region 增加实体单元
        /// <summary>
        /// 增加8节点实体单元
        /// </summary>
        /// <param name="cellId"></param>
        /// <param name="SeriID"></param>
        /// <param name="ptId0"></param>
        /// <param name="ptId1"></param>
        /// <param name="ptId2"></param>
        /// <param name="ptId3"></param>
        /// <param name="ptId4"></param>
        /// <param name="ptId5"></param>
        /// <param name="ptId6"></param>
        /// <param name="ptId7"></param>
        /// <param name="ptId8"></param>
        /// <param name="ptId9"></param>
        /// <param name="ptId10"></param>
        /// <param name="ptId11"></param>
        /// <returns></returns>
        public bool AddSolid(int SeriID, int cellId, int ptId0,
           int ptId1, int ptId2, int ptId3, int ptId4, int ptId5, int ptId6, 
           int ptId7, int ptId8, int ptId9, int ptId10, int ptId11)
        {
            // Overload taking twelve node ids. BadElement collects failures so that every missing
            // node gets its own message before the method gives up, rather than stopping at the
            // first.
            bool BadElement = false;
            try
            {
                // The cell is only local until the last step; on any early return it is dropped
                // and neither the series nor CellList sees it.
                Cell tmpCell = new Cell();

                // Each id is looked up in order and its node appended, so the cell's NodeList
                // keeps the caller's order ptId0 to ptId11. On a miss TryGetValue yields null,
                // which is still appended; the cell is discarded afterwards anyway.
                bool IsNode0 = _NodeList.TryGetValue(ptId0, out Node tmpNode0);
                if (!IsNode0) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId0}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                // Appending even on a miss keeps each node at its fixed position in the list. For
                // example, if ids 5 and 9 are missing, two message boxes appear and the method
                // then returns false.
                tmpCell.NodeList.Add(tmpNode0);

                bool IsNode1 = _NodeList.TryGetValue(ptId1, out Node tmpNode1);
                if (!IsNode1) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId1}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode1);

                bool IsNode2 = _NodeList.TryGetValue(ptId2, out Node tmpNode2);
                if (!IsNode2) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId2}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode2);

                bool IsNode3 = _NodeList.TryGetValue(ptId3, out Node tmpNode3);
                if (!IsNode3) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId3}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode3);

                bool IsNode4 = _NodeList.TryGetValue(ptId4, out Node tmpNode4);
                if (!IsNode4) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId4}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode4);

                bool IsNode5 = _NodeList.TryGetValue(ptId5, out Node tmpNode5);
                if (!IsNode5) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId5}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode5);

                bool IsNode6 = _NodeList.TryGetValue(ptId6, out Node tmpNode6);
                if (!IsNode6) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId6}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode6);

                bool IsNode7 = _NodeList.TryGetValue(ptId7, out Node tmpNode7);
                if (!IsNode7) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId7}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode7);

                bool IsNode8 = _NodeList.TryGetValue(ptId8, out Node tmpNode8);
                if (!IsNode8) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId8}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode8);

                bool IsNode9 = _NodeList.TryGetValue(ptId9, out Node tmpNode9);
                if (!IsNode9) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId9}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode9);

                bool IsNode10 = _NodeList.TryGetValue(ptId10, out Node tmpNode10);
                if (!IsNode10) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId10}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode10);

                bool IsNode11 = _NodeList.TryGetValue(ptId11, out Node tmpNode11);
                if (!IsNode11) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId11}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode11);

                // Checked only after all twelve lookups, so one call reports every bad id at once.
                if (BadElement)
                {
                    return false;
                }

                // The id and centre point are set only once all nodes are known to exist, because
                // the centre is computed from the node list.
                tmpCell.CellID = cellId;

                // Must follow the node additions; it works from the nodes already in tmpCell.
                tmpCell.GetCentrePoint();

                // SeriesList is keyed by GroupID, so an id with no entry makes the indexer throw
                // KeyNotFoundException, which the catch below turns into a message box and false.
                if (SeriID > this.SeriesList.Count)
                {
                    System.Windows.Forms.MessageBox.Show(SeriesList[SeriID].SeriesName + "单元输入有误!", "结果查询模块");
                    return false;
                }
                // Reading Count requires the series' CellList to be non-null. An empty list is
                // swapped for a fresh one before the add, and a non-empty list is appended to.
                if (SeriesList[SeriID].CellList.Count > 0)
                {
                    SeriesList[SeriID].CellList.Add(tmpCell);
                }
                else
                {
                    // Replaces the empty list so the cell becomes the series' first entry.
                    SeriesList[SeriID].CellList = new List<Cell>();
                    SeriesList[SeriID].CellList.Add(tmpCell);
                }
                // Runs after the series add, so a repeated cellId throws here while the cell is
                // already in the series list; the catch then shows the message and returns false.
                this.CellList.Add(cellId, tmpCell);

                return true;
            }
            catch (Exception ee)
            {
                // Every exception in the body, from a missing series to a duplicate cell id, ends
                // as a message box captioned 结果查询模块 and a false return.
                System.Windows.Forms.MessageBox.Show(ee.Message, "结果查询模块");
                return false;
            }
        }

        /// <summary>
        /// 增加6节点实体单元
        /// </summary>
        /// <param name="cellId"></param>
        /// <param name="SeriID"></param>
        /// <param name="ptId0"></param>
        /// <param name="ptId1"></param>
        /// <param name="ptId2"></param>
        /// <param name="ptId3"></param>
        /// <param name="ptId4"></param>
        /// <param name="ptId5"></param>
        /// <param name="ptId6"></param>
        /// <param name="ptId7"></param>
        /// <returns></returns>
        public bool AddSolid(int SeriID, int cellId, int ptId0,
           int ptId1, int ptId2, int ptId3, int ptId4, int ptId5, int ptId6, int ptId7)
        {
            // Same flow as the twelve-id overload, but with eight node ids: every lookup is done,
            // every missing id is reported, then the method returns false if any was missing.
            bool BadElement = false;
            try
            {
                Cell tmpCell = new Cell();

                // Missing ids append null and are shown one by one; the order ptId0 to ptId7
                // becomes the cell's node order.
                bool IsNode0 = _NodeList.TryGetValue(ptId0, out Node tmpNode0);
                if (!IsNode0) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId0}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode0);

                bool IsNode1 = _NodeList.TryGetValue(ptId1, out Node tmpNode1);
                if (!IsNode1) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId1}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode1);

                bool IsNode2 = _NodeList.TryGetValue(ptId2, out Node tmpNode2);
                if (!IsNode2) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId2}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode2);

                bool IsNode3 = _NodeList.TryGetValue(ptId3, out Node tmpNode3);
                if (!IsNode3) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId3}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode3);

                bool IsNode4 = _NodeList.TryGetValue(ptId4, out Node tmpNode4);
                if (!IsNode4) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId4}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode4);

                bool IsNode5 = _NodeList.TryGetValue(ptId5, out Node tmpNode5);
                if (!IsNode5) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId5}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode5);

                bool IsNode6 = _NodeList.TryGetValue(ptId6, out Node tmpNode6);
                if (!IsNode6) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId6}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode6);

                bool IsNode7 = _NodeList.TryGetValue(ptId7, out Node tmpNode7);
                if (!IsNode7) {
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId7}{this.NODEDISCRIB}", "结果查询模块");
                    BadElement = true;
                }
                tmpCell.NodeList.Add(tmpNode7);

                // The early return leaves SeriesList and CellList untouched, because the cell has
                // not been stored anywhere yet.
                if (BadElement)
                {
                    return false;
                }

                tmpCell.CellID = cellId;

                // Centre is computed from the eight nodes just added, so it must come after the
                // lookups and the BadElement check.
                tmpCell.GetCentrePoint();

                if (SeriID > this.SeriesList.Count)
                {
                    System.Windows.Forms.MessageBox.Show(SeriesList[SeriID].SeriesName + "单元输入有误!", "结果查询模块");
                    return false;
                }
                // As above, a non-null CellList is required; an empty one is replaced before the
                // first cell goes in.
                if (SeriesList[SeriID].CellList.Count > 0)
                {
                    SeriesList[SeriID].CellList.Add(tmpCell);
                }
                else
                {
                    SeriesList[SeriID].CellList = new List<Cell>();
                    SeriesList[SeriID].CellList.Add(tmpCell);
                }
                // Duplicate cellId throws after the series add and is caught below.
                this.CellList.Add(cellId, tmpCell);

                return true;
            }
            catch (Exception ee)
            {
                // Caption matches the twelve-id overload; both turn any thrown exception into a
                // message and false.
                System.Windows.Forms.MessageBox.Show(ee.Message, "结果查询模块");
                return false;
            }
        }
        #endregion

        public void ShowCD3D(OpenGLControlProfessional currentControl, Point3D pt, float Radius, int M, int N, Color color, bool visible)
        {
            // Radius, M, N, colour and visibility pass straight to the Sphere constructor, centred
            // on the given point.
            Sphere cd = new Sphere(pt.x, pt.y, pt.z, Radius, M, N, color, visible);
            // The sphere's key is the control's current entity count, so a control with 4 entities
            // stores it under key 4; Dictionary.Add throws if that key is already taken.
            int Tempcount = currentControl.entities.Count;
            currentControl.entities.Add(Tempcount, cd);
            // Invalidate asks WinForms to repaint the control so the new sphere appears on the
            // next paint.
            currentControl.Invalidate();
        }


        #region 梁单元的增加
        /// <summary>
        /// 增加桥梁的梁单元
        /// </summary>
        /// <param name="SeriID">系列编号</param>
        /// <param name="BeamID">单元编号</param>
        /// <param name="StartNodeID">起点节点ID</param>
        /// <param name="EndNodeID">终点节点ID</param>
        /// <param name="Reference_PtID">参考点ID</param>
        /// <param name="R_INERTIA">惯性矩 绕R轴</param>
        /// <param name="S_INERTIA">惯性矩 绕S轴</param>
        /// <param name="T_INERTIA">惯性矩 绕T轴</param>
        /// <param name="Area">面积</param>
        /// <returns></returns>
        public bool AddBeam(int SeriID, int BeamID, int StartNodeID, int EndNodeID, int Reference_PtID, double R_INERTIA,
            double S_INERTIA, double T_INERTIA, double Area)
        {
            // Start, end and reference ids are looked up without checking the TryGetValue result,
            // so each id must already be in NodeList.
            Node tempnode0;
            _NodeList.TryGetValue(StartNodeID, out tempnode0);
            Node tempnode1;
            _NodeList.TryGetValue(EndNodeID, out tempnode1);
            Node tempnode2;
            _NodeList.TryGetValue(Reference_PtID, out tempnode2);
            // The reference node is marked Refer_pt before the beam is built, and the mark stays
            // on that shared node.
            tempnode2.nodetype = Nodetype.Refer_pt;
            // The beam takes start, end and reference nodes in that order, plus its own id.
            Beam tmpbeam = new Beam(tempnode0, tempnode1, tempnode2, BeamID);
            // Centre is the midpoint of the two end nodes' original positions: ends at x = 0 and x
            // = 10 give x = 5.
            tmpbeam.CentreOriginPos = (tempnode0.PosOrigin + tempnode1.PosOrigin) / 2;
            // W, Wb and Height are the diameter of a circle with the given Area, sqrt(4A/π): an
            // Area of 0.785 gives about 1.0.
            tmpbeam.W = (float)Math.Sqrt(Area * 4 / 3.1415926);
            tmpbeam.Wb = (float)Math.Sqrt(Area * 4 / 3.1415926);
            tmpbeam.Height = (float)Math.Sqrt(Area * 4 / 3.1415926);
            tmpbeam.S = Area;
            tmpbeam.R_INERTIA = R_INERTIA;
            tmpbeam.S_INERTIA = S_INERTIA;
            tmpbeam.T_INERTIA = T_INERTIA;
            //梁单元所属系列
            if (SeriID > this.SeriesList.Count)
            {
                // Returns before the beam is stored anywhere, so a rejected beam is in neither the
                // series nor BeamList.
                return false;
            }
            // The series' BeamList must already exist; a SeriID with no entry throws
            // KeyNotFoundException, and nothing here catches it.
            this.SeriesList[SeriID].BeamList.Add(tmpbeam);
            //如果面积小于0.001 则宽高置为0.006 否则体积显示为零 影响到我们显示效果
            if (Area < 0.001)
            {
                // Runs only when Area < 0.001: all three display sizes are set to 0.006 so the
                // beam still has a visible volume.
                tmpbeam.W = 0.006f;
                tmpbeam.Wb = 0.006f;
                tmpbeam.Height = 0.006f;
            }
            // A repeated BeamID throws ArgumentException here after the series add has already
            // taken place; it propagates to the caller.
            this.BeamList.Add(BeamID, tmpbeam);
            return true;
        }


        public bool AddBeam(int SeriID, int BeamID, int StartNodeID, int EndNodeID, int Reference_PtID,
            double Area)
        {
            // Overload without inertia values; its node handling matches the nine-argument
            // version, and each id must exist.
            Node tempnode0;
            _NodeList.TryGetValue(StartNodeID, out tempnode0);
            Node tempnode1;
            _NodeList.TryGetValue(EndNodeID, out tempnode1);
            Node tempnode2;
            _NodeList.TryGetValue(Reference_PtID, out tempnode2);
            // As in the other overload, the reference node gets the Refer_pt mark on the shared
            // node object.
            tempnode2.nodetype = Nodetype.Refer_pt;
            Beam tmpbeam = new Beam(tempnode0, tempnode1, tempnode2, BeamID);
            tmpbeam.CentreOriginPos = (tempnode0.PosOrigin + tempnode1.PosOrigin) / 2;
            tmpbeam.W = (float)Math.Sqrt(Area / 12.5663704);
            tmpbeam.Wb = (float)Math.Sqrt(Area / 12.5663704);
            tmpbeam.Height = (float)Math.Sqrt(Area / 12.5663704);
            // S keeps the raw Area, while the drawn size is set separately below.
            tmpbeam.S = Area;
            //梁单元所属系列
            if (SeriID > this.SeriesList.Count)
            {
                return false;
            }
            this.SeriesList[SeriID].BeamList.Add(tmpbeam);

            // These assignments run for every beam added through this overload, so its W, Wb and
            // Height always end at 0.006.
            tmpbeam.W = 0.006f;
            tmpbeam.Wb = 0.006f;
            tmpbeam.Height = 0.006f;
            // Duplicate BeamID throws here, after the series add, and is not caught.
            this.BeamList.Add(BeamID, tmpbeam);
            return true;
        }

        //*******************此函数用于GEN1版本************************
        /// <summary>
        /// 增加8节点实体单元
        /// </summary>
        /// <param name="cellId"></param>
        /// <param name="SeriID"></param>
        /// <param name="ptId0"></param>
        /// <param name="ptId1"></param>
        /// <param name="ptId2"></param>
        /// <param name="ptId3"></param>
        /// <param name="ptId4"></param>
        /// <param name="ptId5"></param>
        /// <param name="ptId6"></param>
        /// <param name="ptId7"></param>
        /// <param name="ptId8"></param>
        /// <param name="ptId9"></param>
        /// <param name="ptId10"></param>
        /// <param name="ptId11"></param>
        /// <param name="solidColor"></param>
        /// <returns></returns>
        public bool AddSolid(int SeriID, int cellId, int ptId0,
           int ptId1, int ptId2, int ptId3, int ptId4, int ptId5, int ptId6, int ptId7,
           int ptId8, int ptId9, int ptId10, int ptId11, Color solidColor)
        {
            // Twelve-id overload that also takes a colour. It differs from the first one only in
            // the message caption and in setting cellColor; missing nodes are still all reported
            // before it returns false.
            bool badElementFlag = false;
            try
            {
                Cell tmpCell = new Cell();

                // Here the flag is set before the message is shown; the order has no effect on the
                // result.
                bool IsNode0 = _NodeList.TryGetValue(ptId0, out Node tmpNode0);
                if (!IsNode0) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId0}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode0);

                bool IsNode1 = _NodeList.TryGetValue(ptId1, out Node tmpNode1);
                if (!IsNode1) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId1}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode1);

                bool IsNode2 = _NodeList.TryGetValue(ptId2, out Node tmpNode2);
                if (!IsNode2) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId2}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode2);

                bool IsNode3 = _NodeList.TryGetValue(ptId3, out Node tmpNode3);
                if (!IsNode3) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId3}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode3);

                bool IsNode4 = _NodeList.TryGetValue(ptId4, out Node tmpNode4);
                if (!IsNode4) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId4}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode4);

                bool IsNode5 = _NodeList.TryGetValue(ptId5, out Node tmpNode5);
                if (!IsNode5) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId5}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode5);

                bool IsNode6 = _NodeList.TryGetValue(ptId6, out Node tmpNode6);
                if (!IsNode6) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId6}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode6);

                bool IsNode7 = _NodeList.TryGetValue(ptId7, out Node tmpNode7);
                if (!IsNode7) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId7}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode7);

                bool IsNode8 = _NodeList.TryGetValue(ptId8, out Node tmpNode8);
                if (!IsNode8) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId8}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode8);

                bool IsNode9 = _NodeList.TryGetValue(ptId9, out Node tmpNode9);
                if (!IsNode9) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId9}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode9);

                bool IsNode10 = _NodeList.TryGetValue(ptId10, out Node tmpNode10);
                if (!IsNode10) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId10}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode10);

                bool IsNode11 = _NodeList.TryGetValue(ptId11, out Node tmpNode11);
                if (!IsNode11) {
                    badElementFlag = true;
                    System.Windows.Forms.MessageBox.Show($"{cellId}号实体单元{ptId11}{this.NODEDISCRIB}", "3D显示模块");
                }
                tmpCell.NodeList.Add(tmpNode11);

                // Same rule as the other overloads: the cell is dropped unstored if any of the
                // twelve ids was missing.
                if (badElementFlag)
                {
                    return false;
                }

                tmpCell.CellID = cellId;
                // The colour is stored on the cell before the centre is computed and before the
                // cell joins any list.
                tmpCell.cellColor = solidColor;

                // Computed from the twelve nodes already in the list.
                tmpCell.GetCentrePoint();

                // A SeriID with no entry throws inside the indexer, and the catch reports it with
                // caption 3D显示模块.
                if (SeriID > this.SeriesList.Count)
                {
                    System.Windows.Forms.MessageBox.Show(SeriesList[SeriID].SeriesName + "单元输入有误!", "3D显示模块");
                    return false;
                }
                if (SeriesList[SeriID].CellList.Count > 0)
                {
                    SeriesList[SeriID].CellList.Add(tmpCell);
                }
                else
                {
                    SeriesList[SeriID].CellList = new List<Cell>();
                    SeriesList[SeriID].CellList.Add(tmpCell);
                }
                // A repeated cellId throws after the series add; the catch turns it into a message
                // and false.
                this.CellList.Add(cellId, tmpCell);

                return true;
            }
            catch (Exception ee)
            {
                // All failures in this overload end in a message with caption 3D显示模块 and a false
                // return.
                System.Windows.Forms.MessageBox.Show(ee.Message, "3D显示模块");
                return false;
            }
        }
        //*******************此函数用于GEN1版本************************
        /// <summary>
        /// 增加6节点实体单元
        /// </summary>
        /// <param name="cellId"></param>
        /// <param name="SeriID"></param>
        /// <param name="ptId0"></param>
        /// <param name="ptId1"></param>
        /// <param name="ptId2"></param>
        /// <param name="ptId3"></param>
        /// <param name="ptId4"></param>
        /// <param name="ptId5"></param>
        /// <param name="ptId6"></param>
        /// <param name="ptId7"></param>
        /// <param name="solidColor"></param>
        /// <returns></returns>
        public bool AddSolid(int SeriID, int cellId, int ptId0,
           int ptId1, int ptId2, int ptId3, int ptId4, int ptId5, int ptId6, int ptId7,
           Color solidColor)
        {
            // Eight-id overload with a colour. It shows no messages and has no try/catch: a
            // missing node only yields false, while a bad SeriID or a repeated cellId throws to
            // the caller.
            bool BadElement = false;
            Cell tmpCell = new Cell();

            // Missing ids append null and set the flag; the lookups go on so the node order
            // matches ptId0 to ptId7.
            bool IsNode0 = _NodeList.TryGetValue(ptId0, out Node tmpNode0);
            if (!IsNode0)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode0);

            bool IsNode1 = _NodeList.TryGetValue(ptId1, out Node tmpNode1);
            if (!IsNode1)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode1);

            bool IsNode2 = _NodeList.TryGetValue(ptId2, out Node tmpNode2);
            if (!IsNode2)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode2);

            bool IsNode3 = _NodeList.TryGetValue(ptId3, out Node tmpNode3);
            if (!IsNode3)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode3);

            bool IsNode4 = _NodeList.TryGetValue(ptId4, out Node tmpNode4);
            if (!IsNode4)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode4);

            bool IsNode5 = _NodeList.TryGetValue(ptId5, out Node tmpNode5);
            if (!IsNode5)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode5);

            bool IsNode6 = _NodeList.TryGetValue(ptId6, out Node tmpNode6);
            if (!IsNode6)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode6);

            bool IsNode7 = _NodeList.TryGetValue(ptId7, out Node tmpNode7);
            if (!IsNode7)
            {
                BadElement = true;
            }
            tmpCell.NodeList.Add(tmpNode7);

            // Silent failure: the caller learns only false, not which id was missing.
            if (BadElement)
            {
                return false;
            }

            tmpCell.CellID = cellId;
            // Colour and id are set only on a cell whose nodes are all present.
            tmpCell.cellColor = solidColor;

            tmpCell.GetCentrePoint();

            // The indexer below throws KeyNotFoundException for a SeriID with no entry; unlike the
            // other solid overloads, nothing catches it.
            if (SeriID > this.SeriesList.Count)
            {
                return false;
            }
            // CellList must be non-null for Count; an empty list is replaced before the add.
            if (SeriesList[SeriID].CellList.Count > 0)
            {
                SeriesList[SeriID].CellList.Add(tmpCell);
            }
            else
            {
                SeriesList[SeriID].CellList = new List<Cell>();
                SeriesList[SeriID].CellList.Add(tmpCell);
            }
            // ArgumentException on a repeated cellId escapes to the caller, with the cell already
            // appended to its series.
            this.CellList.Add(cellId, tmpCell);

            return true;
        }
        #endregion
    }
}
