/*
 * Edits and previews the layout of a continuous arch bridge model: arch spans and their offsets,
 * hangers, cross beams between arches, cap beams, piers and the deck. Text boxes hold arrangement
 * strings that OrganizeComponent.GetValueFromStr turns into float lists. Each grid holds one row
 * per item plus a trailing "1～n" row, and edits made on that row are copied to every other row.
 * Materials and sections are held as objects in cell Tags, set through combo boxes that float over
 * the grid cells. Each repaint of a picture box rebuilds Elements through GetArchParas. On
 * confirm, GetUnitGroupList packs grid and text values into ManyDownInputData, throws on its error
 * text, and otherwise appends ManyDownArchsBrd detail elements to basicElements.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using Geometry;
using System.Windows.Forms;

namespace BRD
{
    /// <summary>
    /// Each new instance stores itself in the static frmMDA, so other code reaching the form
    /// through that field gets the most recently constructed one.
    /// </summary>
    public class frmManyDownArchs : BasicForm
    {
        public BrModel mainWindows;
        /// <summary>
        /// Taken from BrModel.brm.frmMS in the constructor. Every "..." choice and every "..."
        /// button calls its TabPageSelectedShow with "M" for materials or "S" for sections, and
        /// cBoxItemsReLoad reads its SelectedMaterials and SelectedSections.
        /// </summary>
        public frmMaterialAndSection fmas;//截面材料系统的对话窗口
        /// <summary>
        /// Entry i is item i + 1 in the grid overlay combo boxes, which hold "..." at index 0, but
        /// item i in the cross-beam and deck combo boxes, which have no "..." entry.
        /// </summary>
        public List<Material> materialList;//梁格的材料集
        public List<Section> sectionList;//梁格的截面集
        #region 要链接的参数

        #region dgvArchSet内容
        /// <summary>
        /// Always three slots after GetDeckDgvSections, filled in deck grid row order; slots past
        /// the row count stay null.
        /// </summary>
        public List<Section> deckSections;//桥面系梁截面集
        #endregion

        #region TabPage1内容
        public AxisType archAxisType;//拱轴线形类型
        /// <summary>
        /// Rebuilt by GetInfoFromTextControler and txtSpanArrange_TextChanged. Its count sets the
        /// number of arch rows, and that count minus one sets the number of pier rows.
        /// </summary>
        public List<float> archSet;//用于显示的拱间距（包括材料、截面参数）
        /// <summary>
        /// Each entry is a distance from the previous position, so GetArchParas sums the entries
        /// from startPosOfBrd to place hangers and caps; the count sets both the lasso and coping
        /// row counts.
        /// </summary>
        public List<float> lassoSet;//吊杆设置用于显示

        /// <summary>
        /// Each run of GetInfoFromTextControler adds the sum of lassoSet onto the current value.
        /// </summary>
        public float brdLength;//总长度

        /// <summary>
        /// Relative distances like lassoSet; GetArchParas sums them from startPosOfBrd to place
        /// each cross beam in the preview.
        /// </summary>
        public List<float> archCrossBeamSet;
        public float archShiGao;//矢高
        public float PierHoriDis;//桥墩之间的横向距离
        public float deckHoriDis;//桥面系的横向距离


        /// <summary>
        /// Parsed with Convert.ToInt32 and handed to each preview arch as fVerNums.
        /// </summary>
        public int archPieces;//上拱肋的单元个数
        public int pierHoriCount;
        public int deckHoriCount;//桥面系横向的段数

        public float archDistance;//拱间距
        public float startPosOfBrd;//起始点桩号
        public float archMaxUL;//拱的UL
        public float deckMaxUL;//桥面的UL

        public Section archCrossBeamSection;
        public Material deckMaterial;
        public Material archCrossBeamMaterial;
        #endregion     
        #endregion

        //传出的显示用参数
        public List<BasicElement> Elements;//所有的梁元素
        /// <summary>
        /// One entry per arch in arch order, each being that arch's List&lt;Edge&gt;. A
        /// GetArchIndex result indexes this list, so it is filled before hangers and cross beams
        /// are placed.
        /// </summary>
        public System.Collections.ArrayList EgdeArray;//所有拱肋弓梁段的单元节段
        /// <summary>
        /// Start coordinate of each arch after its offset has been added. GetArchParas appends the
        /// end of the last arch before it builds piers and the deck, so from then on the list holds
        /// span boundaries.
        /// </summary>
        public List<float> ArchBegins;//所有拱肋的起始处坐标
        public List<float> archSpans;

        //静态成员
        public static frmManyDownArchs frmMDA;//当前窗口

        //功能成员
        public List<DgvLassoInfo> lassoInfoList;
        /// <summary>
        /// Read from the grids by GetUnitGroupList, skipping the trailing summary row, and passed
        /// both to ManyDownInputData and to ManyDownArchsBrd.
        /// </summary>
        public List<DgvArchInfo> archInfoList;
        public List<DgvCopingInfo> copingInfoList;
        public List<DgvPierInfo> pierInfoList;


        private TabControl tabControl1;
        private TabPage tabPage1;
        private GroupBox groupBox4;
        private Label label10;
        private Label label7;
        private Label label4;
        private TextBox txtShiGao;
        private Label label3;
        private Label label6;
        private Label label5;
        private TextBox txtSpanArrange;
        private TextBox txtArchNums;
        private TextBox txtDisBetArchs;
        private DataGridView dgvArchSet;
        private PictureBox pboxArchs;
        private TabPage tabPage2;
        private GroupBox groupBox1;
        private Label label9;
        private TextBox txtLassoSet;
        private PictureBox pboxColumns;
        private TabPage tabPage3;
        private GroupBox groupBox3;
        private Button btnArchCrossBeamSection;
        private Button btnArchCrossBeamMaterial;
        private Label label40;
        private Label label39;
        private Label label38;
        private ComboBox cboxArchCrossBeamSection;
        private ComboBox cboxArchCrossBeamMaterial;
        private TextBox txtArchCrossBeamSet;
        private PictureBox pboxBeamBetwArchs;
        private TabPage tabPage6;
        private GroupBox groupBox6;
        private DataGridView dgvCopingSet;
        private PictureBox pboxBents;
        private TabPage tabPage4;
        private GroupBox groupBox7;
        private PictureBox pboxBiers;
        private TabPage tabPage5;
        private GroupBox groupBox2;
        private PictureBox pBoxDeck;
        private Button btnFrmArchClose;
        private Button Arch_OK_btn;
        private TextBox txtBrdStartPos;
        private Label label1;
        private TextBox txtArchMaxUL;
        private Label label2;
        /// <summary>
        /// These overlay boxes are built here rather than in InitializeComponent. The constructor
        /// adds them to the grids' Controls, so a grid-relative cell rectangle can place them
        /// directly over a cell.
        /// </summary>
        private ComboBox cboxArchMaterial = new ComboBox();//绑定材料
        private ComboBox cboxArchSection = new ComboBox();//绑定截面
        private ComboBox cboxLassoMaterial = new ComboBox();//绑定材料
        private ComboBox cboxLassoSection = new ComboBox();//绑定截面
        private ComboBox cboxCopingMaterial = new ComboBox();//绑定材料
        private ComboBox cboxCopingSection = new ComboBox();//绑定截面
        private ComboBox cboxDeckSection = new ComboBox();//绑定截面
        private DataGridView dgvLassoSet;
        private DataGridView dgvPierSet;
        private Label label11;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn Column7;
        private DataGridViewTextBoxColumn Column8;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private DataGridViewComboBoxColumn Column1;
        private DataGridViewTextBoxColumn Column3;
        private DataGridViewTextBoxColumn Column2;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn5;
        private Label label13;
        private Label label12;
        private Label label14;
        private Label label15;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn12;
        private DataGridViewTextBoxColumn Column6;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn13;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn14;
        private Label label17;
        private TextBox txtPierHoriDis;
        private TextBox txtPierHoriCount;
        private Label label18;
        private Label label19;
        private DataGridView dgvDeckHoriSet;
        private Label label20;
        private TextBox txtDeckHoriCount;
        private Label label22;
        private Label label23;
        private TextBox txtDeckHoriDis;
        private Label label35;
        private Label label34;
        private Label label25;
        private Button btnDeckMaterial;
        private TextBox txtDeckMaxUL;
        private ComboBox cboxDeckMaterial;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn15;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn6;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn7;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn17;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn18;
        private DataGridViewButtonColumn Column4;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn8;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn9;
        private System.ComponentModel.IContainer components = null;
        #region 构造函数(v)
        /// <summary>
        /// InitializeComponent must run first. It creates every control used below and assigns the
        /// default texts that GetInfoFromTextControler parses. Those texts are set before the
        /// TextChanged handlers are hooked, so no handler fires during construction.
        /// </summary>
        public frmManyDownArchs()
        {
            this.InitializeComponent();
            // Shared material and section window; the combo box handlers below rely on it being
            // set.
            fmas = BrModel.brm.frmMS;

            #region 初始化
            #region 材料与截面初始化
            // Empty lists keep these fields non-null until GetInfoFromTextControler and
            // ControlValueLoad replace them.
            this.archSet = new List<float>();
            this.lassoSet = new List<float>();
            this.deckSections = new List<Section>();
            this.basicElements = new List<BasicElement>();
            this.archCrossBeamSet = new List<float>();
            #endregion
            #region 静态窗口初始化
            frmMDA = this;//当前对话窗口初始化
            #endregion

            #region 数据窗口新控件初始化
            //数据格与下拉列表的绑定
            this.dgvArchSet.Controls.Add(cboxArchMaterial);
            this.dgvArchSet.Controls.Add(cboxArchSection);
            this.dgvLassoSet.Controls.Add(cboxLassoMaterial);
            this.dgvLassoSet.Controls.Add(cboxLassoSection);
            this.dgvCopingSet.Controls.Add(cboxCopingMaterial);
            this.dgvCopingSet.Controls.Add(cboxCopingSection);
            this.dgvDeckHoriSet.Controls.Add(cboxDeckSection);
            // DropDownList stops free typing, so SelectedIndex always points either at "..." or at
            // a list entry.
            this.cboxArchMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxArchSection.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxLassoMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxLassoSection.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxCopingMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxCopingSection.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxDeckSection.DropDownStyle = ComboBoxStyle.DropDownList;
            //向ComboBox的Items写入被选项
            this.cboxArchMaterial.Items.Add("...");//这种材料用于弹出材料界面
            // Index 0 is "..." in every grid combo box, which is why the handlers subtract one
            // before indexing materialList or sectionList.
            this.cboxArchSection.Items.Add("...");
            this.cboxLassoMaterial.Items.Add("...");//这种材料用于弹出材料界面
            this.cboxLassoSection.Items.Add("...");
            this.cboxCopingMaterial.Items.Add("...");//这种材料用于弹出材料界面
            this.cboxCopingSection.Items.Add("...");
            this.cboxDeckSection.Items.Add("...");
            // These handlers are hooked in code because the overlay boxes are not created by
            // InitializeComponent.
            this.cboxArchMaterial.SelectedIndexChanged += new EventHandler(cboxArchMaterial_SelectedIndexChanged);
            this.cboxArchSection.SelectedIndexChanged += new EventHandler(cboxArchSection_SelectedIndexChanged);
            this.cboxLassoMaterial.SelectedIndexChanged += new EventHandler(cboxLassoMaterial_SelectedIndexChanged);
            this.cboxLassoSection.SelectedIndexChanged += new EventHandler(cboxLassoSection_SelectedIndexChanged);
            this.cboxCopingMaterial.SelectedIndexChanged += new EventHandler(cboxCopingMaterial_SelectedIndexChanged);
            this.cboxCopingSection.SelectedIndexChanged += new EventHandler(cboxCopingSection_SelectedIndexChanged);
            this.cboxDeckSection.SelectedIndexChanged += new EventHandler(cboxDeckSection_SelectedIndexChanged);
            #endregion

            #region 所有包含变量的初始化
            // Parses the default texts first, so the sizes of archSet and lassoSet are known
            // before the grids are filled.
            GetInfoFromTextControler();
            // One middle-beam row matches the default deck count of 1.
            // txtDeckHoriCount_TextChanged has not run, because its handler was hooked after the
            // default text was set.
            dgvDeckHoriSet.Rows.Add("中梁截面");
            // Lasso rows default to a transverse count of 1 and a spacing of 0, one row per
            // lassoSet entry.
            dgvRefresh(dgvLassoSet, new string[]{"1","0"}, lassoSet.Count);
            // Arch rows default to 圆弧线 with offset 0, one row per span.
            dgvRefresh(dgvArchSet, new string[] { "圆弧线", "0" }, archSet.Count);
            // Coping rows use lassoSet's count too, giving one cap width (default 5) per hanger
            // position, as GetArchParas expects when it indexes lassoSet by coping row.
            dgvRefresh(dgvCopingSet, new string[] { "5" }, lassoSet.Count);
            // One pier row fewer than arches, with h1 5 and h2 20. For example, three spans give
            // two pier rows plus the trailing row.
            dgvRefresh(dgvPierSet, new string[] { "5","20" }, archSet.Count - 1);
            // Preview collections are created here; every paint handler clears and refills them
            // through GetArchParas.
            Elements = new List<BasicElement>();
            EgdeArray = new System.Collections.ArrayList();
            ArchBegins = new List<float>();
            #endregion
            #endregion
        }
        #endregion
        #region 控件赋值(v)
        /// <summary>
        /// Restores a saved state. Text boxes are filled first, so any TextChanged handlers that
        /// rebuild grids run before the saved grid rows are loaded at the end. Reversing the order
        /// would let those handlers wipe the restored rows.
        /// </summary>
        public void ControlValueLoad(ManyDownInputData inputData)
        {
            //总体信息
            this.IsLiangGe = inputData.IsLiangGe;
            this.sectionList = inputData.SectionList;
            this.materialList = inputData.MaterialList;

            //拱圈布置信息
            this.txtSpanArrange.Text = inputData.archSetStr;
            this.txtLassoSet.Text = inputData.lassoSetStr;
            this.txtArchCrossBeamSet.Text = inputData.archCrossBeamSetStr;
            this.txtShiGao.Text = inputData.archShiGaoStr;
            this.txtArchNums.Text = inputData.archPiecesStr;
            this.txtDisBetArchs.Text = inputData.archDistanceStr;
            this.txtBrdStartPos.Text = inputData.startPosOfBrdStr;
            this.txtPierHoriCount.Text = inputData.pierHoriCountStr;
            this.txtPierHoriDis.Text = inputData.pierHoriDisStr;
            this.txtArchMaxUL.Text = inputData.archMaxULStr;
            this.txtDeckMaxUL.Text = inputData.deckMaxULStr;
            this.txtDeckHoriCount.Text = inputData.deckHoriCountStr;
            this.txtDeckHoriDis.Text = inputData.deckHoriDisStr;
            
            // Material and section objects are assigned directly; the combo boxes below only get
            // their display text.
            this.archAxisType = inputData.archAxisType;
            this.deckSections = inputData.deckSections;
            this.archCrossBeamSection = inputData.archCrossBeamSection;
            this.deckMaterial = inputData.deckMaterial;
            this.archCrossBeamMaterial = inputData.archCrossBeamMaterial;

            // A null object shows an empty string instead of calling GetID_Name.
            this.cboxArchCrossBeamSection.Text = archCrossBeamSection == null ? "" : archCrossBeamSection.GetID_Name();
            this.cboxDeckMaterial.Text = deckMaterial == null ? "" : deckMaterial.GetID_Name();
            this.cboxArchCrossBeamMaterial.Text = archCrossBeamMaterial == null ? "" : archCrossBeamMaterial.GetID_Name();
            dgvRefresh(deckSections, ref dgvDeckHoriSet);

            // Saved grid contents go in last, after the text handlers have resized the grids.
            dgvRefresh(inputData.lassoInfoList, ref dgvLassoSet);
            dgvRefresh(inputData.archInfoList, ref dgvArchSet);
            dgvRefresh(inputData.copingInfoList, ref dgvCopingSet);
            dgvRefresh(inputData.pierInfoList, ref dgvPierSet);
        }
        #endregion

        #region v
        /// <summary>
        /// Builds the model from the dialog. Grid rows are read first, and ManyDownInputData is
        /// built from them and the raw text fields. Any error text it reports stops the build with
        /// an Exception before anything is added to basicElements. Only after that are the texts
        /// parsed again into the numeric fields used by ManyDownArchsBrd.
        /// </summary>
        protected override void GetUnitGroupList()//获得模型梁格群
        {
            archInfoList = GetDgvArchInfo();
            copingInfoList = GetDgvCopingInfo();
            lassoInfoList = GetDgvLassoInfo();
            pierInfoList = GetDgvPierInfo();
            deckSections = GetDeckDgvSections();
            //生成inputData
            inputData = new ManyDownInputData(txtSpanArrange.Text, txtLassoSet.Text,
                txtArchCrossBeamSet.Text, txtShiGao.Text, txtArchNums.Text,
                txtDisBetArchs.Text, txtBrdStartPos.Text, txtPierHoriCount.Text,
                txtPierHoriDis.Text, txtArchMaxUL.Text, txtDeckMaxUL.Text,
                txtDeckHoriCount.Text, txtDeckHoriDis.Text, archAxisType,
                deckSections, archCrossBeamSection, deckMaterial,
                archCrossBeamMaterial, lassoInfoList, archInfoList,
                copingInfoList, pierInfoList, materialList, sectionList, frmMaterialAndSection.frmMS.sectionDeleteCount, frmMaterialAndSection.frmMS.materialDeleteCount, dgvArchSet, dgvLassoSet, dgvCopingSet);
            // A non-empty ErrorStr becomes the exception message, so nothing is appended on
            // rejected input.
            if (inputData.ErrorStr!="")
            {
                throw new Exception(inputData.ErrorStr);
            }
            // The numeric fields are refreshed from the current texts only after ManyDownInputData
            // has accepted them.
            GetInfoFromTextControler();
            //基础类生成
            ManyDownArchsBrd manyDownBrd = new ManyDownArchsBrd(copingInfoList, archSet, archInfoList);
            // Cap widths in coping grid order, one per coping row.
            List<float> copingLength = new List<float>();
            foreach (var dgvCopingInfo in copingInfoList)
            {//提取copingLength
                copingLength.Add(dgvCopingInfo.length);
            }
            #region 新
            // Elements are appended in a fixed order: deck, arches, piers, cross beams, cap beams,
            // hangers, then the GangBi members.
            basicElements.Add(manyDownBrd.GetDetailDeck(0, startPosOfBrd, lassoSet, copingLength, deckHoriCount, deckHoriDis, deckMaxUL, deckMaterial, deckSections));
            List<DetailOneArch> detailArchs = manyDownBrd.GetDetailArchs(0, startPosOfBrd, archSet, archShiGao, archPieces, archDistance, archCrossBeamSet, archCrossBeamMaterial, archMaxUL);
            foreach (var detailArch in detailArchs)
            {
                basicElements.Add(detailArch);
            }
            // Piers take heights and sections from pierInfoList, with the transverse count and
            // spacing from the pier text boxes.
            List<DetailOnePier> pierDetails = manyDownBrd.GetDetailPiers(pierInfoList, pierHoriCount, PierHoriDis);
            foreach (var pierDetail in pierDetails)
            {
                basicElements.Add(pierDetail);
            }
            List<DetailOneCrossBeam> crossBeamDetails = manyDownBrd.GetDetailCrossBeams(archCrossBeamSection);
            foreach (var crossBeamDetail in crossBeamDetails)
            {
                basicElements.Add(crossBeamDetail);
            }
            List<DetailOneGaiBeam> gaiBeamDetails = manyDownBrd.GetDetailGaiBeams();
            foreach (var gaiBeamDetail in gaiBeamDetails)
            {
                basicElements.Add(gaiBeamDetail);
            }
            //吊杆
            manyDownBrd.GetDetailLassos(lassoInfoList);
            for (int i = 0; i < manyDownBrd.DetailLassos.Count; i++)
            {
                basicElements.Add(manyDownBrd.DetailLassos[i]);
            }
            //纲臂
            manyDownBrd.GetDetailGangBi();
            for (int i = 0; i < manyDownBrd.DetailGangBis.Count; i++)
            {
                basicElements.Add(manyDownBrd.DetailGangBis[i]);
            }
            #endregion
        }
        #endregion
        #region 按钮(v)
        /// <summary>
        /// Confirm runs before the main model reloads through BrModel.brm.QLJCDataLoad. The window
        /// closes only if allowClose is true after those calls; otherwise the dialog stays open
        /// with its inputs.
        /// </summary>
        private void Arch_OK_btn_Click(object sender, EventArgs e)
        {
            Confirm();
            BrModel.brm.QLJCDataLoad();
            if (allowClose) this.Close();
        }
        /// <summary>
        /// Closes without reading or checking any input.
        /// </summary>
        private void btnFrmArchClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion

        #region 辅助函数
        #region 数据格Cell与各下拉列表的动作(v)
        //一个Cell间的进出
        private void dgvCellEnter(DataGridView dgv, ComboBox cboxMaterial, ComboBox cboxSection, int materialCellPos)
        {
            // Shows one overlay box over the current cell: the material box on column
            // materialCellPos, the section box on the next column, and neither anywhere else. The
            // arch and lasso grids pass 3 (material in column 3, section in 4), and the coping
            // grid passes 2. Any exception, such as from a null CurrentCell, is swallowed and
            // leaves the boxes as they were.
            try
            {
                if (dgv.CurrentCell.ColumnIndex == materialCellPos)//材料模块
                {
                    // With false the whole cell rectangle is returned, not just its visible part.
                    // It is relative to the grid, which is also the combo box's parent.
                    Rectangle rect = dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, false);
                    cboxMaterial.Left = rect.Left;
                    cboxMaterial.Top = rect.Top;
                    cboxMaterial.Width = rect.Width;
                    cboxMaterial.Height = rect.Height;
                    cboxMaterial.Visible = true;
                    cboxSection.Visible = false;
                }
                else if (dgv.CurrentCell.ColumnIndex == materialCellPos + 1)
                {
                    Rectangle rect = dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, false);
                    cboxSection.Left = rect.Left;
                    cboxSection.Top = rect.Top;
                    cboxSection.Width = rect.Width;
                    cboxSection.Height = rect.Height;
                    cboxSection.Visible = true;
                    cboxMaterial.Visible = false;
                }
                else
                {
                    // Hidden on other columns so a stale box does not cover a different cell.
                    cboxMaterial.Visible = false;
                    cboxSection.Visible = false;
                }
            }
            catch { }
        }
        #endregion

        #region 数据格dgv行重置(v)
        /// <summary>
        /// Rebuilds a grid with rowCount numbered rows that share the defaults in str, plus a
        /// trailing "1～n" row. For str {"1","0"} and rowCount 3 the rows are {"1","1","0"},
        /// {"2","1","0"}, {"3","1","0"} and {"1～3","1","0"}. Edits on the trailing row are copied
        /// to all others, and every reader stops at Rows.Count - 1 to skip it.
        /// </summary>
        private void dgvRefresh(DataGridView dgv, string[] str, int rowCount)
        {
            dgv.Rows.Clear();
            // A count of zero leaves the grid empty, with no trailing row either.
            if (rowCount == 0) return;
            // Slot 0 is kept for the row number, so the defaults shift one place to the right.
            string[] strs = new string[str.Length + 1];
            for (int i = 1; i < strs.Length; i++)
            {
                strs[i] = str[i - 1];
            }
            for (int i = 0; i < rowCount; i++)
            {
                int pointName = i + 1;
                // Rows.Add copies the array's values into new cells, so strs can be reused for
                // every row.
                strs[0] = pointName.ToString();
                dgv.Rows.Add(strs);
            }
            // Rows.Count equals rowCount here, giving labels such as "1～3".
            strs[0] = "1～" + dgv.Rows.Count.ToString();
            dgv.Rows.Add(strs);
        }
        #endregion

        #region 界面值获得(v)
        /// <summary>
        /// Parses every text box into its field with Convert, so a non-numeric text throws
        /// FormatException at that field, and the fields assigned before it keep their new values.
        /// Arrangement texts go through OrganizeComponent.GetValueFromStr instead.
        /// </summary>
        private void GetInfoFromTextControler()
        {
            startPosOfBrd = Convert.ToSingle(txtBrdStartPos.Text);
            archSet = OrganizeComponent.GetValueFromStr(txtSpanArrange.Text);
            lassoSet = OrganizeComponent.GetValueFromStr(txtLassoSet.Text);
            archCrossBeamSet = OrganizeComponent.GetValueFromStr(txtArchCrossBeamSet.Text);
            archDistance = Convert.ToSingle(txtDisBetArchs.Text);
            archShiGao = Convert.ToSingle(txtShiGao.Text);
            archPieces = Convert.ToInt32(txtArchNums.Text);
            pierHoriCount = Convert.ToInt32(txtPierHoriCount.Text);
            PierHoriDis = Convert.ToSingle(txtPierHoriDis.Text);
            deckMaxUL = Convert.ToSingle(txtDeckMaxUL.Text);
            archMaxUL = Convert.ToSingle(txtArchMaxUL.Text);
            deckHoriDis = Convert.ToSingle(txtDeckHoriDis.Text);
            deckHoriCount = Convert.ToInt32(txtDeckHoriCount.Text);
            // Adds every lassoSet distance onto brdLength.
            foreach (float spanLen in lassoSet)//总长度设置
            {
                float tempCount = (float)spanLen;
                brdLength += tempCount;
            }
        }
        #endregion
        #endregion

        #region 【材料、截面的选项】(v)
        /// <summary>
        /// Pulls the current selections from the material and section window and refills every
        /// combo box. The cross-beam and deck boxes get the names alone, so their SelectedIndex
        /// maps straight onto the lists. BindSection and BindMaterial rebuild the grid boxes with
        /// "..." first.
        /// </summary>
        public override void cBoxItemsReLoad()
        {
            materialList = this.fmas.SelectedMaterials;
            sectionList = this.fmas.SelectedSections;
            this.cboxDeckMaterial.Items.Clear();
            this.cboxArchCrossBeamMaterial.Items.Clear();
            this.cboxArchCrossBeamSection.Items.Clear();
            // A null list leaves these boxes cleared and empty.
            if (materialList != null)
                foreach (Material material in materialList)
                {
                    this.cboxDeckMaterial.Items.Add(material.GetID_Name());
                    this.cboxArchCrossBeamMaterial.Items.Add(material.GetID_Name());
                }
            if (sectionList != null)
                foreach (Section section in sectionList)
                {
                    this.cboxArchCrossBeamSection.Items.Add(section.GetID_Name());
                }
            BindSection();
            BindMaterial();
        }

        //绑定材料
        private void BindMaterial()
        {
            // Unlike the boxes above, the grid boxes keep their previous items when materialList
            // is null.
            if (this.materialList != null)
            {
                this.cboxArchMaterial.Items.Clear();
                this.cboxLassoMaterial.Items.Clear();
                this.cboxCopingMaterial.Items.Clear();
                this.cboxArchMaterial.Items.Add("...");
                this.cboxLassoMaterial.Items.Add("...");
                this.cboxCopingMaterial.Items.Add("...");
                foreach (Material material in this.materialList)
                {
                    this.cboxArchMaterial.Items.Add(material.GetID_Name());
                    this.cboxLassoMaterial.Items.Add(material.GetID_Name());
                    this.cboxCopingMaterial.Items.Add(material.GetID_Name());
                }
            }
        }
        //绑定截面
        private void BindSection()
        {
            // Like BindMaterial, a null sectionList leaves the grid boxes unchanged; the deck
            // section box is rebuilt here too.
            if (this.sectionList != null)
            {
                this.cboxArchSection.Items.Clear();
                this.cboxLassoSection.Items.Clear();
                this.cboxCopingSection.Items.Clear();
                this.cboxDeckSection.Items.Clear();
                this.cboxArchSection.Items.Add("...");
                this.cboxLassoSection.Items.Add("...");
                this.cboxCopingSection.Items.Add("...");
                this.cboxDeckSection.Items.Add("...");
                foreach (Section section in this.sectionList)
                {
                    this.cboxArchSection.Items.Add(section.GetID_Name());
                    this.cboxLassoSection.Items.Add(section.GetID_Name());
                    this.cboxCopingSection.Items.Add(section.GetID_Name());
                    this.cboxDeckSection.Items.Add(section.GetID_Name());
                }
            }
        }
        #endregion

        #region 拱间梁格dgvArch【DgvArchInfo类】（v）
        //刷新dgvArchSet
        private void dgvRefresh(List<DgvArchInfo> dgvInfos)
        {
            // Rebuilds the arch grid from saved infos. Each row comes from SetDgvRow, and then the
            // section object goes into the Tag of the last cell and the material into the one
            // before it, matching columns 4 and 3 that GetDgvArchInfo reads.
            this.dgvArchSet.Rows.Clear();
            for (int i = 0; i < dgvInfos.Count; i++)
            {
                this.dgvArchSet.Rows.Add(dgvInfos[i].SetDgvRow());
                this.dgvArchSet.Rows[i].Cells[this.dgvArchSet.Rows[i].Cells.Count - 1].Tag = dgvInfos[i].Section;
                this.dgvArchSet.Rows[i].Cells[this.dgvArchSet.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Material;
            }
            // The trailing row gets only its label; its other cells stay empty.
            this.dgvArchSet.Rows.Add("1～" + dgvInfos.Count.ToString());
        }

        #region 绑定材料截面(v)
        //select材料
        private void cboxArchMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedIndex is -1 when nothing is selected, for example after Items.Clear, and
            // then nothing is written.
            if (this.cboxArchMaterial.SelectedIndex == -1) return;

            // Choosing "..." opens the material tab instead of assigning anything to the cell.
            if (this.cboxArchMaterial.SelectedItem.ToString() == "...")//点击"..."
                this.fmas.TabPageSelectedShow("M");//显示指定窗口
            else
            {
                // Subtracting one skips "...": SelectedIndex 2 stores materialList[1]. The object
                // goes into Tag for GetDgvArchInfo, and the name goes into Value for display.
                this.dgvArchSet.CurrentCell.Tag = this.materialList[this.cboxArchMaterial.SelectedIndex - 1];
                this.dgvArchSet.CurrentCell.Value = this.cboxArchMaterial.SelectedItem.ToString();
            }
        }
        //select截面
        private void cboxArchSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.cboxArchSection.SelectedIndex == -1) return;
            if (this.cboxArchSection.SelectedItem.ToString() == "...")//点击"..."
                this.fmas.TabPageSelectedShow("S");//显示指定窗口
            else
            {
                // Same offset for sections: SelectedIndex 1 stores sectionList[0].
                this.dgvArchSet.CurrentCell.Tag = this.sectionList[this.cboxArchSection.SelectedIndex - 1];
                this.dgvArchSet.CurrentCell.Value = this.cboxArchSection.SelectedItem.ToString();
            }
        }
        #endregion

        #region dgv事件监听(v)
        private void dgvArchSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // In this grid column 3 is material and column 4 is section.
            dgvCellEnter(this.dgvArchSet, this.cboxArchMaterial, this.cboxArchSection, 3);
        }
        private void dgvArchSet_Scroll(object sender, ScrollEventArgs e)
        {
            // The overlay does not follow its cell, so scrolling, resizing a column or leaving the
            // grid hides both boxes.
            this.cboxArchMaterial.Visible = false;
            this.cboxArchSection.Visible = false;
        }
        private void dgvArchSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            this.cboxArchMaterial.Visible = false;
            this.cboxArchSection.Visible = false;
        }
        private void dgvArchSet_Leave(object sender, EventArgs e)
        {
            this.cboxArchMaterial.Visible = false;
            this.cboxArchSection.Visible = false;
        }
        /// <summary>
        /// Validates the offset column and spreads edits made on the trailing row. Column 2 must be
        /// a non-negative integer or decimal such as 12 or 3.5; otherwise the cell shows the error
        /// and nothing is copied. Other columns keep whatever ErrorText they already had.
        /// </summary>
        private void dgvArchSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (this.dgvArchSet.CurrentCell != null && this.dgvArchSet.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 2)//偏移
                {
                    if (!RegularJudge.IsValidString(this.dgvArchSet.CurrentCell.Value.ToString(), "^((\\d+)|(\\d+\\.\\d+))$"))
                    {
                        this.dgvArchSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                    else
                    {
                        this.dgvArchSet.CurrentCell.ErrorText = "";
                        this.pboxArchs.Invalidate();
                    }
                }

                // Only edits on the trailing row are copied. The Tag check means only cells
                // carrying an object, such as a material or section chosen through an overlay box,
                // are copied here; plain text edits are spread by CellEndEdit.
                if (e.RowIndex == this.dgvArchSet.Rows.Count - 1)
                {
                    for (int i = 0; i < this.dgvArchSet.Rows.Count - 1; i++)
                        if (this.dgvArchSet.CurrentCell.Tag != null)
                        {
                            this.dgvArchSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvArchSet.CurrentCell.Value;
                            this.dgvArchSet.Rows[i].Cells[e.ColumnIndex].Tag = this.dgvArchSet.CurrentCell.Tag;
                        }
                }
            }
        }
        private void dgvArchSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // When an edit on the trailing row ends with no error, its value and empty error text
            // go to every row above it. Tags are not copied here.
            if (e.RowIndex == this.dgvArchSet.Rows.Count - 1 && this.dgvArchSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < this.dgvArchSet.Rows.Count - 1; i++)
                {
                    this.dgvArchSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvArchSet.CurrentCell.Value;
                    this.dgvArchSet.Rows[i].Cells[e.ColumnIndex].ErrorText = this.dgvArchSet.CurrentCell.ErrorText;
                }
            }
        }
        #endregion

        //获得DataGridView的全部数据
        private List<DgvArchInfo> GetDgvArchInfo()
        {
            // Reads every row except the trailing one. The axis type is the position of the cell
            // text in the combo column's Items, cast to AxisType, so the order 圆弧线, 二次抛物线, 悬链线 in
            // Column1 has to line up with the enum's numbering. Null cells leave the defaults of
            // the new DgvArchInfo.
            List<DgvArchInfo> dgvInfos = new List<DgvArchInfo>();
            for (int i = 0; i < this.dgvArchSet.Rows.Count - 1; i++)
            {
                DgvArchInfo dgvInfo = new DgvArchInfo();
                // Column 0 holds the row number written by dgvRefresh, so IDs are 1-based.
                dgvInfo.ID = Convert.ToInt32(this.dgvArchSet.Rows[i].Cells[0].Value);
                if (this.dgvArchSet.Rows[i].Cells[1].Value != null)
                {
                    DataGridViewComboBoxCell dataGridViewComboBoxCell = (DataGridViewComboBoxCell)this.dgvArchSet.Rows[i].Cells[1];
                    // IndexOf returns -1 for text not in Items, and that value is cast as it is.
                    int dataGridIndex = dataGridViewComboBoxCell.Items.IndexOf(this.dgvArchSet.Rows[i].Cells[1].Value);
                    dgvInfo.AxisType = (AxisType)dataGridIndex;
                }
                if (this.dgvArchSet.Rows[i].Cells[2].Value != null)
                {
                    dgvInfo.Offset = Convert.ToSingle(this.dgvArchSet.Rows[i].Cells[2].Value);
                }
                if (this.dgvArchSet.Rows[i].Cells[3].Tag != null)
                {
                    dgvInfo.Material = (Material)this.dgvArchSet.Rows[i].Cells[3].Tag;
                }
                if (this.dgvArchSet.Rows[i].Cells[4].Tag != null)
                {
                    dgvInfo.Section = (Section)this.dgvArchSet.Rows[i].Cells[4].Tag;
                }
                dgvInfos.Add(dgvInfo);
            }
            return dgvInfos;
        }
        #endregion

        #region 吊杆的设置dgvLassoSet【DgvLassoInfo类】 (v)
        //刷新dgvLassoSet
        private void dgvRefresh(List<DgvLassoInfo> dgvInfos)
        {
            // Same layout as the arch version: section in the last cell's Tag, material in the one
            // before it, which are columns 4 and 3 that GetDgvLassoInfo reads.
            this.dgvLassoSet.Rows.Clear();
            for (int i = 0; i < dgvInfos.Count; i++)
            {
                this.dgvLassoSet.Rows.Add(dgvInfos[i].SetDgvRow());
                this.dgvLassoSet.Rows[i].Cells[this.dgvLassoSet.Rows[i].Cells.Count - 1].Tag = dgvInfos[i].Section;
                this.dgvLassoSet.Rows[i].Cells[this.dgvLassoSet.Rows[i].Cells.Count - 2].Tag = dgvInfos[i].Material;
            }
            this.dgvLassoSet.Rows.Add("1～" + dgvInfos.Count.ToString());
        }

        #region 绑定材料截面(v)
        //select材料
        private void cboxLassoMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same "..." handling as the arch grid: index 0 opens the material tab, and any other
            // index minus one selects from materialList.
            if (this.cboxLassoMaterial.SelectedIndex == -1) return;
            if (this.cboxLassoMaterial.SelectedItem.ToString() == "...")//点击"..."
            {//显示指定窗口
                this.fmas.TabPageSelectedShow("M");
            }
            else
            {
                this.dgvLassoSet.CurrentCell.Tag = this.materialList[this.cboxLassoMaterial.SelectedIndex - 1];
                this.dgvLassoSet.CurrentCell.Value = this.cboxLassoMaterial.SelectedItem.ToString();
            }
        }
        //select截面
        private void cboxLassoSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 opens the section tab; otherwise the section is stored in Tag and its name
            // in Value.
            if (this.cboxLassoSection.SelectedIndex == -1) return;
            if (this.cboxLassoSection.SelectedItem.ToString() == "...")//点击"..."
            {//显示指定窗口
                this.fmas.TabPageSelectedShow("S");
            }
            else
            {
                this.dgvLassoSet.CurrentCell.Tag = this.sectionList[this.cboxLassoSection.SelectedIndex - 1];
                this.dgvLassoSet.CurrentCell.Value = this.cboxLassoSection.SelectedItem.ToString();
            }
        }
        #endregion

        #region dgv事件监听(v)
        private void dgvLassoSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Column 3 material, column 4 section, as in the arch grid.
            dgvCellEnter(this.dgvLassoSet, this.cboxLassoMaterial, this.cboxLassoSection, 3);
        }
        private void dgvLassoSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Hides the overlays, because their position would no longer match the cell.
            this.cboxLassoMaterial.Visible = false;
            this.cboxLassoSection.Visible = false;
        }
        private void dgvLassoSet_Scroll(object sender, ScrollEventArgs e)
        {
            this.cboxLassoMaterial.Visible = false;
            this.cboxLassoSection.Visible = false;
        }
        private void dgvLassoSet_Leave(object sender, EventArgs e)
        {
            this.cboxLassoMaterial.Visible = false;
            this.cboxLassoSection.Visible = false;
        }
        /// <summary>
        /// Column 1, the transverse count, must be a positive integer with no leading zero, so 3
        /// passes and 03 fails. Column 2, the spacing, must be a non-negative number. Either
        /// failure returns with the error shown; otherwise the error is cleared on any column.
        /// </summary>
        private void dgvLassoSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (this.dgvLassoSet.CurrentCell != null && this.dgvLassoSet.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)//段数
                {
                    if (!RegularJudge.IsValidString(this.dgvLassoSet.CurrentCell.Value.ToString(), "^[1-9][0-9]*[0-9]*$"))
                    {
                        this.dgvLassoSet.CurrentCell.ErrorText = "必须为正整数";
                        return;
                    }
                }
                else if (e.ColumnIndex == 2)
                {
                    if (!RegularJudge.IsValidString(this.dgvLassoSet.CurrentCell.Value.ToString(), "^((\\d+)|(\\d+\\.\\d+))$"))
                    {
                        this.dgvLassoSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                this.dgvLassoSet.CurrentCell.ErrorText = "";
                // Trailing-row edits carrying a Tag are copied to every row, the same as in the
                // arch grid.
                if (e.RowIndex == this.dgvLassoSet.Rows.Count - 1)
                {
                    for (int i = 0; i < this.dgvLassoSet.Rows.Count - 1; i++)
                        if (this.dgvLassoSet.CurrentCell.Tag != null)
                        {
                            this.dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvLassoSet.CurrentCell.Value;
                            this.dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Tag = this.dgvLassoSet.CurrentCell.Tag;
                        }
                }
            }
        }
        private void dgvLassoSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Spreads a valid trailing-row value and its empty error text to the rows above it.
            if (e.RowIndex == this.dgvLassoSet.Rows.Count - 1 && this.dgvLassoSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < this.dgvLassoSet.Rows.Count - 1; i++)
                {
                    this.dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvLassoSet.CurrentCell.Value;
                    this.dgvLassoSet.Rows[i].Cells[e.ColumnIndex].ErrorText = this.dgvLassoSet.CurrentCell.ErrorText;
                }
            }
        }
        #endregion

        //获得DataGridView的全部数据
        private List<DgvLassoInfo> GetDgvLassoInfo()
        {
            // Unlike the arch reader, material and section are cast from Tag without a null check,
            // so a row with no choice yields null objects.
            List<DgvLassoInfo> dgvInfos = new List<DgvLassoInfo>();
            for (int i = 0; i < this.dgvLassoSet.Rows.Count - 1; i++)
            {
                DgvLassoInfo dgvInfo = new DgvLassoInfo();
                dgvInfo.ID = Convert.ToInt32(this.dgvLassoSet.Rows[i].Cells[0].Value);
                if (this.dgvLassoSet.Rows[i].Cells[1].Value != null)
                {
                    // Convert.ToInt32 accepts the text that validation passed; a cell still
                    // showing an error text is read the same way.
                    dgvInfo.HorizontalCount = Convert.ToInt32(this.dgvLassoSet.Rows[i].Cells[1].Value);
                }
                if (this.dgvLassoSet.Rows[i].Cells[2].Value != null)
                {
                    dgvInfo.HorizontalDis = Convert.ToSingle(this.dgvLassoSet.Rows[i].Cells[2].Value);
                }
                dgvInfo.Material = (Material)this.dgvLassoSet.Rows[i].Cells[3].Tag;
                dgvInfo.Section = (Section)this.dgvLassoSet.Rows[i].Cells[4].Tag;
                dgvInfos.Add(dgvInfo);
            }
            return dgvInfos;
        }
        #endregion

        #region 拱间横梁的设置(v)
        //单线材料选择
        //select材料
        private void cboxArchCrossBeamMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            // This box has no "..." entry, so SelectedIndex indexes materialList directly.
            if (this.cboxArchCrossBeamMaterial.SelectedIndex == -1) return;
            this.archCrossBeamMaterial = this.materialList[this.cboxArchCrossBeamMaterial.SelectedIndex];
        }
        //select截面
        //单线截面选择
        private void cboxArchCrossBeamSection_SelectedValueChanged(object sender, EventArgs e)
        {
            if (this.cboxArchCrossBeamSection.SelectedIndex == -1) return;
            // Indexes sectionList directly, like the material box above.
            this.archCrossBeamSection = this.sectionList[this.cboxArchCrossBeamSection.SelectedIndex];
        }
        //进入材料界面(26)
        private void btnArchCrossBeamMaterial_Click(object sender, EventArgs e)
        {
            // Also handles btnDeckMaterial's click, as wired in InitializeComponent.
            this.fmas.TabPageSelectedShow("M");//显示指定窗口
        }
        //进入截面界面(27)
        private void btnArchCrossBeamSection_Click(object sender, EventArgs e)
        {
            this.fmas.TabPageSelectedShow("S");//显示指定窗口
        }
        #endregion

        #region 盖梁dgvCopingSet            (v)

        //获得DataGridView的全部数据
        private List<DgvCopingInfo> GetDgvCopingInfo()
        {
            // Columns here are 1 width, 2 material and 3 section; the trailing row is skipped.
            List<DgvCopingInfo> dgvInfos = new List<DgvCopingInfo>();
            for (int i = 0; i < this.dgvCopingSet.Rows.Count - 1; i++)
            {
                DgvCopingInfo dgvInfo = new DgvCopingInfo();
                dgvInfo.ID = Convert.ToInt32(this.dgvCopingSet.Rows[i].Cells[0].Value);
                if (this.dgvCopingSet.Rows[i].Cells[1].Value != null)
                {
                    dgvInfo.length =Convert.ToSingle(this.dgvCopingSet.Rows[i].Cells[1].Value);
                }
                if (this.dgvCopingSet.Rows[i].Cells[2].Tag != null)
                {
                    dgvInfo.Material = (Material)this.dgvCopingSet.Rows[i].Cells[2].Tag;
                }
                if (this.dgvCopingSet.Rows[i].Cells[3].Tag != null)
                {
                    dgvInfo.Section = (Section)this.dgvCopingSet.Rows[i].Cells[3].Tag;
                }
                dgvInfos.Add(dgvInfo);
            }
            return dgvInfos;
        }
        #region dgv事件监听(v)
        private void dgvCopingSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // The coping grid passes 2 because it has only one value column before material.
            dgvCellEnter(this.dgvCopingSet, this.cboxCopingMaterial, this.cboxCopingSection, 2);
        }
        private void cboxCopingMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.cboxCopingMaterial.SelectedIndex == -1) return;
            if (this.cboxCopingMaterial.SelectedItem.ToString() == "...")//点击"..."
            {//显示指定窗口
                this.fmas.TabPageSelectedShow("M");
            }
            else
            {
                // Minus one skips "...", as in the other grids.
                this.dgvCopingSet.CurrentCell.Tag = this.materialList[this.cboxCopingMaterial.SelectedIndex - 1];
                this.dgvCopingSet.CurrentCell.Value = this.cboxCopingMaterial.SelectedItem.ToString();
            }
        }
        private void cboxCopingSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.cboxCopingSection.SelectedIndex == -1) return;
            if (this.cboxCopingSection.SelectedItem.ToString() == "...")//点击"..."
            {//显示指定窗口
                this.fmas.TabPageSelectedShow("S");
            }
            else
            {
                // Stores the section object for GetDgvCopingInfo's column 3 read.
                this.dgvCopingSet.CurrentCell.Tag = this.sectionList[this.cboxCopingSection.SelectedIndex - 1];
                this.dgvCopingSet.CurrentCell.Value = this.cboxCopingSection.SelectedItem.ToString();
            }
        }
        private void dgvCopingSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Overlays are hidden whenever their cell may have moved.
            this.cboxCopingMaterial.Visible = false;
            this.cboxCopingSection.Visible = false;
        }
        private void dgvCopingSet_Scroll(object sender, ScrollEventArgs e)
        {
            this.cboxCopingMaterial.Visible = false;
            this.cboxCopingSection.Visible = false;
        }
        private void dgvCopingSet_Leave(object sender, EventArgs e)
        {
            this.cboxCopingMaterial.Visible = false;
            this.cboxCopingSection.Visible = false;
        }
        /// <summary>
        /// Column 1, the cap width, must be greater than zero, so 0 and 0.00 fail while 0.5 and 12
        /// pass.
        /// </summary>
        private void dgvCopingSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (this.dgvCopingSet.CurrentCell != null && this.dgvCopingSet.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)//盖梁宽度
                {
                    if (!RegularJudge.IsValidString(this.dgvCopingSet.CurrentCell.Value.ToString(), "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
                    {
                        this.dgvCopingSet.CurrentCell.ErrorText = "必须为大于零的数字";
                        return;
                    }
                }
                this.dgvCopingSet.CurrentCell.ErrorText = "";
                // Only tag-bearing trailing-row edits are copied here; text is spread in
                // CellEndEdit.
                if (e.RowIndex == this.dgvCopingSet.Rows.Count - 1)
                {
                    for (int i = 0; i < this.dgvCopingSet.Rows.Count - 1; i++)
                        if (this.dgvCopingSet.CurrentCell.Tag != null)
                        {
                            this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvCopingSet.CurrentCell.Value;
                            this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].Tag = this.dgvCopingSet.CurrentCell.Tag;
                        }
                }
            }
        }
        private void dgvCopingSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Copies a valid trailing-row width to every cap row.
            if (e.RowIndex == this.dgvCopingSet.Rows.Count - 1 && this.dgvCopingSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < this.dgvCopingSet.Rows.Count - 1; i++)
                {
                    this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvCopingSet.CurrentCell.Value;
                    this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].ErrorText = this.dgvCopingSet.CurrentCell.ErrorText;
                }
            }
        }
        #endregion

        #endregion

        #region 桥墩dgvPierSet                (v)
        #region dgv事件监听
        //桥墩详细设置
        private void dgvPierSet_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Only the button column opens frmPierDesign, shown modally with the current row;
            // clicks on other columns do nothing.
            if (this.dgvPierSet.CurrentCell.GetType() == typeof(DataGridViewButtonCell))
            {//显示指定窗口
                frmPierDesign fpd = new frmPierDesign(dgvPierSet.CurrentRow);
                fpd.ShowDialog();
            }
        }
        #endregion

        /// <summary>
        /// Writes pier design results into the grid. For the trailing row the values go to every
        /// row, the trailing one included, because this loop runs to Rows.Count; otherwise only
        /// rowIndex changes. Column 3 shows the material name and keeps the Material in Tag, and
        /// column 4 shows the first section's type and keeps the whole section list in Tag.
        /// </summary>
        public void DgvPierSetRowRefresh(frmPierDesign fpd, int rowIndex)
        {//根据index，赋值
            // A null fpd leaves the grid unchanged.
            if (fpd != null)
            {
                if (rowIndex == this.dgvPierSet.Rows.Count - 1)
                {
                    for (int i = 0; i < this.dgvPierSet.Rows.Count; i++)
                    {
                        this.dgvPierSet.Rows[i].Cells[1].Value = fpd.H1;
                        this.dgvPierSet.Rows[i].Cells[2].Value = fpd.H2;
                        this.dgvPierSet.Rows[i].Cells[3].Value = fpd.SelectedMaterial.Name;
                        this.dgvPierSet.Rows[i].Cells[3].Tag = fpd.SelectedMaterial;
                        this.dgvPierSet.Rows[i].Cells[4].Value = fpd.SelectedSections[0].GetSectionType();
                        this.dgvPierSet.Rows[i].Cells[4].Tag = fpd.SelectedSections;
                    }
                }
                else
                {
                    this.dgvPierSet.Rows[rowIndex].Cells[1].Value = fpd.H1;
                    this.dgvPierSet.Rows[rowIndex].Cells[2].Value = fpd.H2;
                    this.dgvPierSet.Rows[rowIndex].Cells[3].Value = fpd.SelectedMaterial.Name;
                    this.dgvPierSet.Rows[rowIndex].Cells[3].Tag = fpd.SelectedMaterial;
                    this.dgvPierSet.Rows[rowIndex].Cells[4].Value = fpd.SelectedSections[0].GetSectionType();
                    this.dgvPierSet.Rows[rowIndex].Cells[4].Tag = fpd.SelectedSections;
                }

            }
        }

        //获得DataGridView的全部数据
        private List<DgvPierInfo> GetDgvPierInfo()
        {
            // Columns 1 and 2 give H1 and H2, column 3 the Material and column 4 the
            // List<Section>. The as casts yield null for a Tag of another type.
            List<DgvPierInfo> dgvInfos = new List<DgvPierInfo>();
            for (int i = 0; i < this.dgvPierSet.Rows.Count - 1; i++)
            {
                DgvPierInfo dgvInfo = new DgvPierInfo();
                dgvInfo.ID = Convert.ToInt32(this.dgvPierSet.Rows[i].Cells[0].Value);
                if (this.dgvPierSet.Rows[i].Cells[1].Value != null)
                {
                    dgvInfo.H1 = Convert.ToSingle(this.dgvPierSet.Rows[i].Cells[1].Value);
                }
                if (this.dgvPierSet.Rows[i].Cells[2].Value != null)
                {
                    dgvInfo.H2 = Convert.ToSingle(this.dgvPierSet.Rows[i].Cells[2].Value);
                }

                if (this.dgvPierSet.Rows[i].Cells[3].Tag != null)
                {
                    dgvInfo.Material = this.dgvPierSet.Rows[i].Cells[3].Tag as Material;
                }
                if (this.dgvPierSet.Rows[i].Cells[4].Tag != null)
                {
                    dgvInfo.Sections = this.dgvPierSet.Rows[i].Cells[4].Tag as List<Section>;

                }


                dgvInfos.Add(dgvInfo);
            }
            return dgvInfos;
        }
        #endregion

        #region 桥面系设置
        #region dgv事件监听
        private void cboxDeckMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            // No "..." entry here, so SelectedIndex maps straight onto materialList.
            if (this.cboxDeckMaterial.SelectedIndex == -1) return;
            this.deckMaterial = this.materialList[this.cboxDeckMaterial.SelectedIndex];
        }
        //select截面
        private void cboxDeckSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The deck section overlay does hold "...", so the index is shifted by one.
            if (this.cboxDeckSection.SelectedIndex == -1) return;
            if (this.cboxDeckSection.SelectedItem.ToString() == "...")//点击"..."
            {//显示指定窗口
                this.fmas.TabPageSelectedShow("S");
            }
            else
            {
                this.dgvDeckHoriSet.CurrentCell.Tag = this.sectionList[this.cboxDeckSection.SelectedIndex - 1];
                this.dgvDeckHoriSet.CurrentCell.Value = this.cboxDeckSection.SelectedItem.ToString();
            }
        }
        #endregion

        #region 整体设置信息变更
        /// <summary>
        /// Returns exactly three slots, filled from the deck grid in row order, with null where
        /// there is no row. Row order follows txtDeckHoriCount_TextChanged: one row puts the middle
        /// beam in slot 0, two rows give right then left, and three give right, middle, left.
        /// </summary>
        private List<Section> GetDeckDgvSections()
        {
            List<Section> deckSections = new List<Section>();
            deckSections.Add(null);
            deckSections.Add(null);
            deckSections.Add(null);
            // The grid never has more than three rows, so i stays within the three slots.
            for (int i = 0; i < dgvDeckHoriSet.Rows.Count; i++)
            {
                deckSections[i] = (Section)dgvDeckHoriSet.Rows[i].Cells[1].Tag;
            }
            return deckSections;
        }
        #endregion

        #region 手工输入数据
        private void dgvDeckHoriSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Column 1 is the only section column; column 0 is the read-only position name.
            if (this.dgvDeckHoriSet.CurrentCell.ColumnIndex == 1)//截面模块
            {
                Rectangle rect = this.dgvDeckHoriSet.GetCellDisplayRectangle(dgvDeckHoriSet.CurrentCell.ColumnIndex, this.dgvDeckHoriSet.CurrentCell.RowIndex, false);
                this.cboxDeckSection.Left = rect.Left;
                this.cboxDeckSection.Top = rect.Top;
                this.cboxDeckSection.Width = rect.Width;
                this.cboxDeckSection.Height = rect.Height;
                this.cboxDeckSection.Visible = true;
            }
            else
            {
                this.cboxDeckSection.Visible = false;
            }
        }
        private void dgvDeckHoriSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Hides the deck overlay for the same reason as the other grids.
            this.cboxDeckSection.Visible = false;
        }
        private void dgvDeckHoriSet_Scroll(object sender, ScrollEventArgs e)
        {
            this.cboxDeckSection.Visible = false;
        }
        private void dgvDeckHoriSet_Leave(object sender, EventArgs e)
        {
            this.cboxDeckSection.Visible = false;
        }
        //显示交界变化
        private void txtDeckHoriCount_TextChanged(object sender, EventArgs e)
        {
            // Only a positive integer rebuilds the rows, and the rebuild drops any sections
            // already stored in Tags. Counts of 3 or more all give three rows.
            if (RegularJudge.IsValidString(this.txtDeckHoriCount.Text, "^[1-9][0-9]*[0-9]*$"))
            {
                deckHoriCount = Convert.ToInt32(txtDeckHoriCount.Text);
                this.dgvDeckHoriSet.Rows.Clear();
                if (deckHoriCount == 1)
                {
                    this.dgvDeckHoriSet.Rows.Add("中梁截面");
                }
                else if (deckHoriCount == 2)
                {
                    this.dgvDeckHoriSet.Rows.Add("右边梁截面");
                    this.dgvDeckHoriSet.Rows.Add("左边梁截面");
                }
                else
                {
                    this.dgvDeckHoriSet.Rows.Add("右边梁截面");
                    this.dgvDeckHoriSet.Rows.Add("中梁截面");
                    this.dgvDeckHoriSet.Rows.Add("左边梁截面");
                }
            }
        }
        #endregion

        #endregion

        #region 绘画
        #region v
        /// <summary>
        /// Each paint rebuilds all preview elements through GetArchParas. It then draws every edge
        /// normally, and the arch edges again with the highlight flag. Cross-beam points are drawn
        /// with DrawRectangle, and points of every other element with DrawSpecialRectangle.
        /// </summary>
        private void pboxArchs_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            // The drawing area is sized from pboxArchs; the other handlers reuse that size, and
            // the designer gives all the boxes 359 by 118.
            PboxGraph pg = new PboxGraph((new Rectangle(0, 0, pboxArchs.Size.Width, pboxArchs.Size.Height)), false);
            GetArchParas();
            List<Edge> edgeList = new List<Edge>();
            List<Edge> archEdgeList = new List<Edge>();
            List<Point3D> columnTopList = new List<Point3D>();
            List<Point3D> allSectionList = new List<Point3D>();
            foreach (var basicElement in Elements)
            {
                edgeList.AddRange(basicElement.EdgeList);
                // Cross-beam points are kept apart for plain rectangles, and all other points,
                // hangers and piers included, get the special marker.
                if (basicElement.GetType() == typeof(DetailOneCrossBeam))
                {
                    columnTopList.AddRange(basicElement.PtList);
                }
                else
                {
                    allSectionList.AddRange(basicElement.PtList);
                }
                if (basicElement.GetType() == typeof(DetailOneArch))
                {
                    archEdgeList.AddRange(basicElement.EdgeList);
                }
            }
            // pg.allEdges is read after GetDrawingEdge has taken in the full edge list of every
            // element.
            pg.GetDrawingEdge(edgeList);
            foreach (var edge in pg.allEdges)
            {
                pg.DrawLine(g, edge, false);
            }
            foreach (var edge in archEdgeList)
            {
                pg.DrawLine(g, edge, true);
            }
            foreach (var item in columnTopList)
            {
                Point3D point = item;//柱子节点
                pg.DrawRectangle(g, point, Color.Green);
            }
            foreach (var item in allSectionList)
            {
                Point3D pointColumnBottom = item;//立杆节点
                pg.DrawSpecialRectangle(g, pointColumnBottom, Color.Green);
            }
        }
        //绘制拱上桥立杆示意图
        private void GetArchParas()
        {
            #region 要添加拱、吊杆、横系梁、立柱、桥面的数据
            //拱
            Elements.Clear();
            // Rebuilds the preview from scratch on every call; all three collections are emptied
            // before arches are placed.
            ArchBegins.Clear();
            EgdeArray.Clear();
            // Arches are laid end to end from startPosOfBrd, each shifted by its grid offset. With
            // start 0, spans [200, 200] and offsets [0, 10], arch 1 runs from 0 to 200 and arch 2
            // from 210 to 410, giving ArchBegins [0, 210].
            List<float> fSpans = archSet;
            float begin = startPosOfBrd;
            // The loop is bounded by grid rows, so fSpans[which] relies on the arch grid having
            // one row per span plus the trailing row.
            for (int which = 0; which < dgvArchSet.Rows.Count - 1; which++)
            {
                // The axis type follows the cell text; any other text leaves the DetailOneArch
                // default.
                DetailOneArch arch = new DetailOneArch();
                //拱轴线类型
                if (dgvArchSet.Rows[which].Cells[1].Value.ToString() == "二次抛物线")
                {
                    arch.archAxisType = AxisType.二次抛物线;
                }
                else if (dgvArchSet.Rows[which].Cells[1].Value.ToString() == "悬链线")
                {
                    arch.archAxisType = AxisType.悬链线;
                }
                else if (dgvArchSet.Rows[which].Cells[1].Value.ToString() == "圆弧线")
                {
                    arch.archAxisType = AxisType.圆弧线;
                }
                arch.Length = fSpans[which];
                arch.fShiGao = this.archShiGao;
                arch.fVerNums = this.archPieces;
                arch.fDistanceBetVers = this.archDistance;
                arch.fDistanceArchAndDeck = 0;
                // The offset cell is the gap added before this arch starts.
                arch.fPanDis =Convert.ToSingle(dgvArchSet.Rows[which].Cells[2].Value);

                begin += arch.fPanDis;
                arch.fBegin = begin;

                // false for the first arch and true for every later one, passed to GetEdges.
                bool isPoint1Pan = which == 0 ? false : true;
                arch.GetEdges(isPoint1Pan);
                // EgdeArray and ArchBegins get one entry per arch in the same order, so one
                // GetArchIndex result points at both.
                EgdeArray.Add(arch.EdgeList);
                Elements.Add(arch);
                ArchBegins.Add(begin);
                // Adding the span leaves begin at this arch's end, where the next offset is added.
                begin += arch.Length;
            }
            //吊杆
            List<float> fLassoSet = lassoSet;
            // Hangers sit at running sums of lassoSet: with start 0 and distances [30, 30, 50]
            // they fall at 30, 60 and 110.
            float beginLasso = startPosOfBrd;
            for (int which = 0; which < dgvLassoSet.Rows.Count - 1; which++)
            {
                beginLasso += fLassoSet[which];
                DetailLasso lasso = new DetailLasso();
                lasso.fBegin = beginLasso;
                // The arch found is the last one starting before the hanger; -1 means the hanger
                // is at or before startPosOfBrd, and the hanger then gets zero length.
                int arcIndex = GetArchIndex(beginLasso, ArchBegins, startPosOfBrd);
                if (arcIndex != -1)
                {
                    // Hanger height comes from the rise and the found arch's edge list.
                    lasso.GetLassoHeight(beginLasso, archShiGao, (List<Edge>)EgdeArray[arcIndex]);
                }
                else
                {
                    lasso.Length = 0;
                }

                lasso.GetEdges(true);
                Elements.Add(lasso);
            }
            //桥面系和悬索的连接处
            List<float> fCrossBeamSet = archCrossBeamSet;
            // Cross beams are placed by running sums of archCrossBeamSet in the same way.
            float beginCrossBeam = startPosOfBrd;
            for (int i = 0; i < fCrossBeamSet.Count; i++)
            {
                DetailOneCrossBeam crossBeam = new DetailOneCrossBeam();
                beginCrossBeam += fCrossBeamSet[i];
                crossBeam.fBegin = beginCrossBeam;
                // Without a matching arch the cross beam keeps its default height.
                int arcIndex = GetArchIndex(beginCrossBeam, ArchBegins, startPosOfBrd);
                if (arcIndex != -1)
                    crossBeam.GetColumnHeight(beginCrossBeam, archShiGao, (List<Edge>)EgdeArray[arcIndex]);
                crossBeam.GetEdges(true);
                Elements.Add(crossBeam);
            }
            //盖梁设置
            float disBegin = startPosOfBrd;
            // Caps use the same running sums of lassoSet as the hangers, one per coping row, and
            // are skipped where the width cell shows an error. The coping grid has lassoSet.Count
            // rows, so fLassoSet[i] stays in range while both come from the same text.
            for (int i = 0; i < dgvCopingSet.Rows.Count - 1; i++)
            {
                disBegin += fLassoSet[i];
                if (dgvCopingSet.Rows[i].Cells[1].ErrorText == "")
                {
                    DetailOneGaiBeam detailGaiBeam = new DetailOneGaiBeam();
                    detailGaiBeam.fBegin = disBegin;
                    detailGaiBeam.Height = 0;
                    detailGaiBeam.GetEdges(true);
                    Elements.Add(detailGaiBeam);
                }
            }
            //桥墩
            ArchBegins.Add(begin);
            // ArchBegins now also ends with the end of the last arch, for example [0, 210, 410].
            // Piers go only at the inner entries, i from 1 to Count - 2, so two spans give one
            // pier. Pier i reads pier grid row i - 1.
            for (int i = 1; i < (ArchBegins.Count - 1); i++)
            {
                DetailOnePier detailPier = new DetailOnePier();
                float H1 = Convert.ToSingle(dgvPierSet.Rows[i - 1].Cells[1].Value);//下
                float H2 = Convert.ToSingle(dgvPierSet.Rows[i - 1].Cells[2].Value);//上
                // The pier reaches down from deck level by H1 + H2; with the defaults 5 and 20 its
                // bottom lies at -25.
                detailPier.DisBotToDeck = -(H1 + H2); //间距设置
                detailPier.DisTopToDeck = 0;
                // The pier stands in the middle of the gap before arch i: a start of 210 with
                // offset 10 gives 205, halfway between the previous end 200 and 210.
                float bottomPos = ArchBegins[i] - (0.5f) * Convert.ToSingle(dgvArchSet.Rows[i].Cells[2].Value);
                detailPier.fBegin = bottomPos;
                detailPier.GetEdges(true);
                Elements.Add(detailPier);
            }
            //桥面设置
            DetailDeck detailDeck = new DetailDeck();
            // The deck starts at startPosOfBrd, and its Length is set to the last ArchBegins
            // entry, the end coordinate of the last arch (410 in the example).
            detailDeck.fBegin = startPosOfBrd;
            //桥面的末端
            float s = 0;
            s = ArchBegins[ArchBegins.Count - 1];
            detailDeck.Length = s;
            detailDeck.Height = 0;
            detailDeck.GetEdges(true);
            Elements.Add(detailDeck);
            #endregion
        }
        /// <summary>
        /// Finds which arch a position lies on, given arch start coordinates in fSpans; the last
        /// start strictly below begin wins. With starts [0, 210], 30 gives 0, 210 gives 0 and 250
        /// gives 1. A position not beyond archBegin gives -1 unless it is exactly 0, which maps to
        /// 0. The list needs at least one entry, since fSpans[index - 1] is read after the loop.
        /// </summary>
        private int GetArchIndex(float begin, List<float> fSpans, float archBegin)
        {
            int index = 0;
            int result = -1;
            if (begin > archBegin)
            {
                result = 0;
            }
            foreach (float fSpan in fSpans)
            {
                if (begin > fSpans[index])
                {
                    result = index;
                }
                index++;
            }
            if (begin > fSpans[index - 1])
            {
                result = fSpans.Count - 1;
            }
            if (begin == 0)
                result = 0;
            return result;
        }
        /// <summary>
        /// Same drawing as pboxArchs_Paint with the arch edges highlighted, except that the points
        /// of non-cross-beam elements are marked in blue.
        /// </summary>
        private void pboxBents_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            PboxGraph pg = new PboxGraph((new Rectangle(0, 0, pboxArchs.Size.Width, pboxArchs.Size.Height)), false);
            GetArchParas();
            List<Edge> edgeList = new List<Edge>();
            List<Edge> archEdgeList = new List<Edge>();
            List<Point3D> columnTopList = new List<Point3D>();
            List<Point3D> allSectionList = new List<Point3D>();
            foreach (var basicElement in Elements)
            {
                edgeList.AddRange(basicElement.EdgeList);
                if (basicElement.GetType() == typeof(DetailOneCrossBeam))
                {
                    columnTopList.AddRange(basicElement.PtList);
                }
                else
                {
                    allSectionList.AddRange(basicElement.PtList);
                }
                if (basicElement.GetType() == typeof(DetailOneArch))
                {
                    archEdgeList.AddRange(basicElement.EdgeList);
                }
            }
            pg.GetDrawingEdge(edgeList);
            foreach (var edge in pg.allEdges)
            {
                pg.DrawLine(g, edge, false);
            }
            foreach (var edge in archEdgeList)
            {
                pg.DrawLine(g, edge, true);
            }
            foreach (var item in columnTopList)
            {
                Point3D point = item;//柱子节点
                pg.DrawRectangle(g, point, Color.Green);
            }
            foreach (var item in allSectionList)
            {
                Point3D pointColumnBottom = item;//立杆节点
                pg.DrawSpecialRectangle(g, pointColumnBottom, Color.Blue);
            }
        }
        /// <summary>
        /// Same drawing, but it highlights DetailLasso edges for the hanger tab.
        /// </summary>
        private void pboxColumns_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            PboxGraph pg = new PboxGraph((new Rectangle(0, 0, pboxArchs.Size.Width, pboxArchs.Size.Height)), false);
            GetArchParas();
            List<Edge> edgeList = new List<Edge>();
            List<Edge> archEdgeList = new List<Edge>();
            List<Point3D> columnTopList = new List<Point3D>();
            List<Point3D> allSectionList = new List<Point3D>();
            foreach (var basicElement in Elements)
            {
                edgeList.AddRange(basicElement.EdgeList);
                if (basicElement.GetType() == typeof(DetailOneCrossBeam))
                {
                    columnTopList.AddRange(basicElement.PtList);
                }
                else
                {
                    allSectionList.AddRange(basicElement.PtList);
                }
                if (basicElement.GetType() == typeof(DetailLasso))
                {
                    archEdgeList.AddRange(basicElement.EdgeList);
                }
            }
            pg.GetDrawingEdge(edgeList);
            foreach (var edge in pg.allEdges)
            {
                pg.DrawLine(g, edge, false);
            }
            foreach (var edge in archEdgeList)
            {
                pg.DrawLine(g, edge, true);
            }
            foreach (var item in columnTopList)
            {
                Point3D point = item;//柱子节点
                pg.DrawRectangle(g, point, Color.Green);
            }
            foreach (var item in allSectionList)
            {
                Point3D pointColumnBottom = item;//立杆节点
                pg.DrawSpecialRectangle(g, pointColumnBottom, Color.Green);
            }
        }
        /// <summary>
        /// Highlights edges of DetailOneColumn elements and marks cross-beam points in blue.
        /// </summary>
        private void pboxBeamBetwArchs_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            PboxGraph pg = new PboxGraph((new Rectangle(0, 0, pboxArchs.Size.Width, pboxArchs.Size.Height)), false);
            GetArchParas();
            List<Edge> edgeList = new List<Edge>();
            List<Edge> archEdgeList = new List<Edge>();
            List<Point3D> columnTopList = new List<Point3D>();
            List<Point3D> allSectionList = new List<Point3D>();
            foreach (var basicElement in Elements)
            {
                edgeList.AddRange(basicElement.EdgeList);
                if (basicElement.GetType() == typeof(DetailOneCrossBeam))
                {
                    columnTopList.AddRange(basicElement.PtList);
                }
                else
                {
                    allSectionList.AddRange(basicElement.PtList);
                }
                if (basicElement.GetType() == typeof(DetailOneColumn))
                {
                    archEdgeList.AddRange(basicElement.EdgeList);
                }
            }
            pg.GetDrawingEdge(edgeList);
            foreach (var edge in pg.allEdges)
            {
                pg.DrawLine(g, edge, false);
            }
            foreach (var edge in archEdgeList)
            {
                pg.DrawLine(g, edge, true);
            }
            foreach (var item in columnTopList)
            {
                Point3D point = item;//柱子节点
                pg.DrawRectangle(g, point, Color.Blue);
            }
            foreach (var item in allSectionList)
            {
                Point3D pointColumnBottom = item;//立杆节点
                pg.DrawSpecialRectangle(g, pointColumnBottom, Color.Green);
            }
        }
        /// <summary>
        /// Highlights DetailOnePier edges for the pier tab.
        /// </summary>
        private void pboxBiers_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            PboxGraph pg = new PboxGraph((new Rectangle(0, 0, pboxArchs.Size.Width, pboxArchs.Size.Height)), false);
            GetArchParas();
            List<Edge> edgeList = new List<Edge>();
            List<Edge> archEdgeList = new List<Edge>();
            List<Point3D> columnTopList = new List<Point3D>();
            List<Point3D> allSectionList = new List<Point3D>();
            foreach (var basicElement in Elements)
            {
                edgeList.AddRange(basicElement.EdgeList);
                if (basicElement.GetType() == typeof(DetailOneCrossBeam))
                {
                    columnTopList.AddRange(basicElement.PtList);
                }
                else
                {
                    allSectionList.AddRange(basicElement.PtList);
                }
                if (basicElement.GetType() == typeof(DetailOnePier))
                {
                    archEdgeList.AddRange(basicElement.EdgeList);
                }
            }
            pg.GetDrawingEdge(edgeList);
            foreach (var edge in pg.allEdges)
            {
                pg.DrawLine(g, edge, false);
            }
            foreach (var edge in archEdgeList)
            {
                pg.DrawLine(g, edge, true);
            }
            foreach (var item in columnTopList)
            {
                Point3D point = item;//柱子节点
                pg.DrawRectangle(g, point, Color.Green);
            }
            foreach (var item in allSectionList)
            {
                Point3D pointColumnBottom = item;//立杆节点
                pg.DrawSpecialRectangle(g, pointColumnBottom, Color.Green);
            }
        }
        /// <summary>
        /// Highlights the DetailDeck edges for the deck tab.
        /// </summary>
        private void pBoxDeck_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            PboxGraph pg = new PboxGraph((new Rectangle(0, 0, pboxArchs.Size.Width, pboxArchs.Size.Height)), false);
            GetArchParas();
            List<Edge> edgeList = new List<Edge>();
            List<Edge> archEdgeList = new List<Edge>();
            List<Point3D> columnTopList = new List<Point3D>();
            List<Point3D> allSectionList = new List<Point3D>();
            foreach (var basicElement in Elements)
            {
                edgeList.AddRange(basicElement.EdgeList);
                if (basicElement.GetType() == typeof(DetailOneCrossBeam))
                {
                    columnTopList.AddRange(basicElement.PtList);
                }
                else
                {
                    allSectionList.AddRange(basicElement.PtList);
                }
                if (basicElement.GetType() == typeof(DetailDeck))
                {
                    archEdgeList.AddRange(basicElement.EdgeList);
                }
            }
            pg.GetDrawingEdge(edgeList);
            foreach (var edge in pg.allEdges)
            {
                pg.DrawLine(g, edge, false);
            }
            foreach (var edge in archEdgeList)
            {
                pg.DrawLine(g, edge, true);
            }
            foreach (var item in columnTopList)
            {
                Point3D point = item;//柱子节点
                pg.DrawRectangle(g, point, Color.Green);
            }
            foreach (var item in allSectionList)
            {
                Point3D pointColumnBottom = item;//立杆节点
                pg.DrawSpecialRectangle(g, pointColumnBottom, Color.Green);
            }
        }
        #endregion
        #endregion

        #region v
        /// <summary>
        /// Accepts an optional minus sign and a decimal part, such as -12.5; any other text keeps
        /// the last valid start. Only the arch preview is invalidated.
        /// </summary>
        private void txtBrdStartPos_TextChanged(object sender, EventArgs e)
        {
            //起始桩号
            //只修改了pbox
            if (RegularJudge.IsValidString(this.txtBrdStartPos.Text, "^(-?\\d+)(\\.\\d+)?$"))
            {
                startPosOfBrd = Convert.ToSingle(txtBrdStartPos.Text);
                pboxArchs.Invalidate();
            }
        }
        /// <summary>
        /// A valid or empty arrangement with at least two spans resets the arch and pier grids,
        /// dropping their edited rows. Fewer than two values leave archSet and both grids
        /// unchanged. Three spans give three arch rows and two pier rows, each plus a trailing row.
        /// </summary>
        private void txtSpanArrange_TextChanged(object sender, EventArgs e)
        {
            //拱间跨度布置
            if (RegularJudge.IsValidString(this.txtSpanArrange.Text, OrganizeComponent.ArrangePattern)
              || this.txtSpanArrange.Text == "")
            {
                List<float> value = OrganizeComponent.GetValueFromStr(txtSpanArrange.Text);
                if (value.Count < 2)
                {
                    return;
                }
                archSet = value;
                //行数和拱的梁格数应该保持一致
                dgvRefresh(dgvPierSet, new string[] { "5", "20" }, archSet.Count - 1);
                dgvRefresh(dgvArchSet, new string[] { "圆弧线", "0" }, archSet.Count);
                pboxArchs.Invalidate();
            }
        }

        //拱圈矢高变化
        private void txtShiGao_TextChanged(object sender, EventArgs e)
        {
            // Only a number greater than zero updates archShiGao, but the preview repaints either
            // way.
            if (RegularJudge.IsValidString(this.txtShiGao.Text, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                archShiGao = Convert.ToSingle(txtShiGao.Text);
            }
            pboxArchs.Invalidate();
        }
        //吊杆位置设置
        private void txtLassoSet_TextChanged(object sender, EventArgs e)
        {
            // Resets both the lasso and the coping grid to lassoSet.Count rows, keeping one cap
            // per hanger position as GetArchParas expects; edited rows are lost.
            if (RegularJudge.IsValidString(this.txtLassoSet.Text, OrganizeComponent.ArrangePattern)
              || this.txtLassoSet.Text == "")
            {
                lassoSet = OrganizeComponent.GetValueFromStr(txtLassoSet.Text);
                dgvRefresh(dgvLassoSet, new string[] { "1", "0" }, lassoSet.Count);
                dgvRefresh(dgvCopingSet, new string[] { "5" }, lassoSet.Count);
                pboxColumns.Invalidate();
            }
        }
        //拱间布置横系梁
        private void txtArchCrossBeamSet_TextChanged(object sender, EventArgs e)
        {
            // Only the list and the preview change; cross beams have no grid.
            if (RegularJudge.IsValidString(this.txtArchCrossBeamSet.Text, OrganizeComponent.ArrangePattern)
              || this.txtArchCrossBeamSet.Text == "")
            {
                archCrossBeamSet = OrganizeComponent.GetValueFromStr(txtArchCrossBeamSet.Text);
                pboxBeamBetwArchs.Invalidate();
            }
        }
        #endregion

        #region 帮助调用
        /// <summary>
        /// 帮助调用
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public override void frm_HelpButtonClicked(object sender, EventArgs e)
        {
            // Opens QLCP.chm from the executable's folder at a keyword chosen by the selected tab;
            // any other tab falls to the general keyword.
            if (tabControl1.SelectedTab == tabPage1)
            {
                string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                strPath += "\\QLCP.chm";
                Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱拱圈布置");
            }
            else if (tabControl1.SelectedTab == tabPage2)
            {
                string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                strPath += "\\QLCP.chm";
                Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱吊杆");
            }
            else if (tabControl1.SelectedTab == tabPage3)
            {
                string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                strPath += "\\QLCP.chm";
                Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱横系梁");
            }
            else if (tabControl1.SelectedTab == tabPage6)
            {
                string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                strPath += "\\QLCP.chm";
                Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱盖梁");
            }
            else if (tabControl1.SelectedTab == tabPage4)
            {
                string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                strPath += "\\QLCP.chm";
                Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱推力墩");
            }
            else if (tabControl1.SelectedTab == tabPage5)
            {
                string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                strPath += "\\QLCP.chm";
                Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱桥面系");
            }
            else
            {
                string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                strPath += "\\QLCP.chm";
                Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱界面");
            }
        }
        /// <summary>
        /// 快捷F1按键调用帮助
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frmManyDownArchs_KeyDown(object sender, KeyEventArgs e)
        {
            // F1 uses the same tab-to-keyword mapping. KeyPreview is set in InitializeComponent,
            // so the form receives the key even when a child control has focus.
            if (e.KeyCode == Keys.F1)
            {
                if (tabControl1.SelectedTab == tabPage1)
                {
                    string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                    strPath += "\\QLCP.chm";
                    Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱拱圈布置");
                }
                else if (tabControl1.SelectedTab == tabPage2)
                {
                    string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                    strPath += "\\QLCP.chm";
                    Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱吊杆");
                }
                else if (tabControl1.SelectedTab == tabPage3)
                {
                    string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                    strPath += "\\QLCP.chm";
                    Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱横系梁");
                }
                else if (tabControl1.SelectedTab == tabPage6)
                {
                    string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                    strPath += "\\QLCP.chm";
                    Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱盖梁");
                }
                else if (tabControl1.SelectedTab == tabPage4)
                {
                    string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                    strPath += "\\QLCP.chm";
                    Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱推力墩");
                }
                else if (tabControl1.SelectedTab == tabPage5)
                {
                    string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                    strPath += "\\QLCP.chm";
                    Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱桥面系");
                }
                else
                {
                    string strPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
                    strPath += "\\QLCP.chm";
                    Help.ShowHelp(this, strPath, HelpNavigator.KeywordIndex, "下承式连拱界面");
                }
            }
        }
        #endregion

        #region 自动生成
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container only when disposing managed resources and the
            // container exists, then lets the base form release the rest.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        /// <summary>
        /// Designer layout. The column orders fixed here are the indexes the code reads: arch 0
        /// number, 1 axis, 2 offset, 3 material, 4 section; lasso 0 number, 1 count, 2 spacing, 3
        /// material, 4 section; coping 0 number, 1 width, 2 material, 3 section; pier 0 number, 1
        /// h1, 2 h2, 3 material, 4 section, 5 button; deck 0 position, 1 section.
        /// </summary>
        private void InitializeComponent()
        {
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtArchMaxUL = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtBrdStartPos = new System.Windows.Forms.TextBox();
            this.label13 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txtShiGao = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.txtSpanArrange = new System.Windows.Forms.TextBox();
            this.txtArchNums = new System.Windows.Forms.TextBox();
            this.txtDisBetArchs = new System.Windows.Forms.TextBox();
            this.dgvArchSet = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column1 = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.Column3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pboxArchs = new System.Windows.Forms.PictureBox();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label14 = new System.Windows.Forms.Label();
            this.dgvLassoSet = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column8 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.label9 = new System.Windows.Forms.Label();
            this.txtLassoSet = new System.Windows.Forms.TextBox();
            this.pboxColumns = new System.Windows.Forms.PictureBox();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.label15 = new System.Windows.Forms.Label();
            this.btnArchCrossBeamSection = new System.Windows.Forms.Button();
            this.btnArchCrossBeamMaterial = new System.Windows.Forms.Button();
            this.label40 = new System.Windows.Forms.Label();
            this.label39 = new System.Windows.Forms.Label();
            this.label38 = new System.Windows.Forms.Label();
            this.cboxArchCrossBeamSection = new System.Windows.Forms.ComboBox();
            this.cboxArchCrossBeamMaterial = new System.Windows.Forms.ComboBox();
            this.txtArchCrossBeamSet = new System.Windows.Forms.TextBox();
            this.pboxBeamBetwArchs = new System.Windows.Forms.PictureBox();
            this.tabPage6 = new System.Windows.Forms.TabPage();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.dgvCopingSet = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn12 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn13 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn14 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pboxBents = new System.Windows.Forms.PictureBox();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
            this.label19 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.txtPierHoriDis = new System.Windows.Forms.TextBox();
            this.txtPierHoriCount = new System.Windows.Forms.TextBox();
            this.dgvPierSet = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn15 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn17 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn18 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column4 = new System.Windows.Forms.DataGridViewButtonColumn();
            this.pboxBiers = new System.Windows.Forms.PictureBox();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.dgvDeckHoriSet = new System.Windows.Forms.DataGridView();
            this.label20 = new System.Windows.Forms.Label();
            this.txtDeckHoriCount = new System.Windows.Forms.TextBox();
            this.label22 = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.txtDeckHoriDis = new System.Windows.Forms.TextBox();
            this.label35 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.btnDeckMaterial = new System.Windows.Forms.Button();
            this.txtDeckMaxUL = new System.Windows.Forms.TextBox();
            this.cboxDeckMaterial = new System.Windows.Forms.ComboBox();
            this.pBoxDeck = new System.Windows.Forms.PictureBox();
            this.btnFrmArchClose = new System.Windows.Forms.Button();
            this.Arch_OK_btn = new System.Windows.Forms.Button();
            this.dataGridViewTextBoxColumn8 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn9 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.groupBox4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvArchSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxArchs)).BeginInit();
            this.tabPage2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLassoSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxColumns)).BeginInit();
            this.tabPage3.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBeamBetwArchs)).BeginInit();
            this.tabPage6.SuspendLayout();
            this.groupBox6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCopingSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBents)).BeginInit();
            this.tabPage4.SuspendLayout();
            this.groupBox7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPierSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBiers)).BeginInit();
            this.tabPage5.SuspendLayout();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDeckHoriSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pBoxDeck)).BeginInit();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.tabPage6);
            this.tabControl1.Controls.Add(this.tabPage4);
            this.tabControl1.Controls.Add(this.tabPage5);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.tabControl1.Location = new System.Drawing.Point(0, 0);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(373, 476);
            this.tabControl1.TabIndex = 1;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.groupBox4);
            this.tabPage1.Controls.Add(this.pboxArchs);
            this.tabPage1.Location = new System.Drawing.Point(4, 21);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(365, 451);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "拱圈";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.label2);
            this.groupBox4.Controls.Add(this.txtArchMaxUL);
            this.groupBox4.Controls.Add(this.label1);
            this.groupBox4.Controls.Add(this.txtBrdStartPos);
            this.groupBox4.Controls.Add(this.label13);
            this.groupBox4.Controls.Add(this.label12);
            this.groupBox4.Controls.Add(this.label11);
            this.groupBox4.Controls.Add(this.label10);
            this.groupBox4.Controls.Add(this.label7);
            this.groupBox4.Controls.Add(this.label4);
            this.groupBox4.Controls.Add(this.txtShiGao);
            this.groupBox4.Controls.Add(this.label3);
            this.groupBox4.Controls.Add(this.label6);
            this.groupBox4.Controls.Add(this.label5);
            this.groupBox4.Controls.Add(this.txtSpanArrange);
            this.groupBox4.Controls.Add(this.txtArchNums);
            this.groupBox4.Controls.Add(this.txtDisBetArchs);
            this.groupBox4.Controls.Add(this.dgvArchSet);
            this.groupBox4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox4.Location = new System.Drawing.Point(3, 121);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(359, 327);
            this.groupBox4.TabIndex = 1;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "拱圈布置详细设置";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(175, 79);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(83, 12);
            this.label2.TabIndex = 60;
            this.label2.Text = "最大单元长度:";
            // 
            // txtArchMaxUL
            // 
            this.txtArchMaxUL.Location = new System.Drawing.Point(260, 74);
            this.txtArchMaxUL.Name = "txtArchMaxUL";
            this.txtArchMaxUL.Size = new System.Drawing.Size(68, 21);
            this.txtArchMaxUL.TabIndex = 59;
            this.txtArchMaxUL.Text = "10";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(10, 23);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(59, 12);
            this.label1.TabIndex = 58;
            this.label1.Text = "起点桩号:";
            // 
            // txtBrdStartPos
            // 
            this.txtBrdStartPos.Location = new System.Drawing.Point(71, 19);
            this.txtBrdStartPos.Name = "txtBrdStartPos";
            this.txtBrdStartPos.Size = new System.Drawing.Size(98, 21);
            this.txtBrdStartPos.TabIndex = 57;
            this.txtBrdStartPos.Text = "0";
            this.txtBrdStartPos.TextChanged += new System.EventHandler(this.txtBrdStartPos_TextChanged);
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label13.Location = new System.Drawing.Point(330, 25);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(11, 12);
            this.label13.TabIndex = 56;
            this.label13.Text = "m";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label12.Location = new System.Drawing.Point(330, 53);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(11, 12);
            this.label12.TabIndex = 56;
            this.label12.Text = "m";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label11.Location = new System.Drawing.Point(330, 80);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(11, 12);
            this.label11.TabIndex = 56;
            this.label11.Text = "m";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label10.Location = new System.Drawing.Point(171, 53);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(11, 12);
            this.label10.TabIndex = 56;
            this.label10.Text = "m";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label7.Location = new System.Drawing.Point(171, 25);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(11, 12);
            this.label7.TabIndex = 56;
            this.label7.Text = "m";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(223, 52);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(35, 12);
            this.label4.TabIndex = 55;
            this.label4.Text = "矢高:";
            // 
            // txtShiGao
            // 
            this.txtShiGao.Location = new System.Drawing.Point(260, 47);
            this.txtShiGao.Name = "txtShiGao";
            this.txtShiGao.Size = new System.Drawing.Size(68, 21);
            this.txtShiGao.TabIndex = 54;
            this.txtShiGao.Text = "30";
            this.txtShiGao.TextChanged += new System.EventHandler(this.txtShiGao_TextChanged);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(10, 52);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(59, 12);
            this.label3.TabIndex = 53;
            this.label3.Text = "跨径布置:";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(22, 79);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(47, 12);
            this.label6.TabIndex = 53;
            this.label6.Text = "拱片数:";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(199, 24);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(59, 12);
            this.label5.TabIndex = 53;
            this.label5.Text = "拱间间距:";
            // 
            // txtSpanArrange
            // 
            this.txtSpanArrange.Location = new System.Drawing.Point(71, 47);
            this.txtSpanArrange.Name = "txtSpanArrange";
            this.txtSpanArrange.Size = new System.Drawing.Size(98, 21);
            this.txtSpanArrange.TabIndex = 52;
            this.txtSpanArrange.Text = "2@200";
            this.txtSpanArrange.TextChanged += new System.EventHandler(this.txtSpanArrange_TextChanged);
            // 
            // txtArchNums
            // 
            this.txtArchNums.Location = new System.Drawing.Point(71, 74);
            this.txtArchNums.Name = "txtArchNums";
            this.txtArchNums.Size = new System.Drawing.Size(98, 21);
            this.txtArchNums.TabIndex = 52;
            this.txtArchNums.Text = "1";
            // 
            // txtDisBetArchs
            // 
            this.txtDisBetArchs.Location = new System.Drawing.Point(260, 19);
            this.txtDisBetArchs.Name = "txtDisBetArchs";
            this.txtDisBetArchs.Size = new System.Drawing.Size(68, 21);
            this.txtDisBetArchs.TabIndex = 52;
            this.txtDisBetArchs.Text = "6";
            // 
            // dgvArchSet
            // 
            this.dgvArchSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvArchSet.AllowDrop = true;
            this.dgvArchSet.AllowUserToAddRows = false;
            this.dgvArchSet.AllowUserToDeleteRows = false;
            this.dgvArchSet.ColumnHeadersHeight = 20;
            this.dgvArchSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvArchSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn3,
            this.Column1,
            this.Column3,
            this.Column2,
            this.dataGridViewTextBoxColumn5});
            this.dgvArchSet.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.dgvArchSet.Location = new System.Drawing.Point(3, 101);
            this.dgvArchSet.MultiSelect = false;
            this.dgvArchSet.Name = "dgvArchSet";
            this.dgvArchSet.RowHeadersWidth = 4;
            this.dgvArchSet.RowTemplate.Height = 20;
            this.dgvArchSet.Size = new System.Drawing.Size(353, 223);
            this.dgvArchSet.TabIndex = 51;
            this.dgvArchSet.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvArchSet_CellValueChanged);
            this.dgvArchSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvArchSet_Scroll);
            this.dgvArchSet.Leave += new System.EventHandler(this.dgvArchSet_Leave);
            this.dgvArchSet.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvArchSet_CellEndEdit);
            this.dgvArchSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvArchSet_CellEnter);
            this.dgvArchSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvArchSet_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn3
            // 
            this.dataGridViewTextBoxColumn3.HeaderText = "编号";
            this.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3";
            this.dataGridViewTextBoxColumn3.ReadOnly = true;
            this.dataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn3.Width = 45;
            // 
            // Column1
            // 
            this.Column1.HeaderText = "拱轴线类型";
            this.Column1.Items.AddRange(new object[] {
            "圆弧线",
            "二次抛物线",
            "悬链线"});
            this.Column1.Name = "Column1";
            this.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.Column1.Width = 82;
            // 
            // Column3
            // 
            this.Column3.HeaderText = "偏移";
            this.Column3.Name = "Column3";
            this.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column3.Width = 43;
            // 
            // Column2
            // 
            this.Column2.HeaderText = "材料";
            this.Column2.Name = "Column2";
            this.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column2.Width = 80;
            // 
            // dataGridViewTextBoxColumn5
            // 
            this.dataGridViewTextBoxColumn5.HeaderText = "截面";
            this.dataGridViewTextBoxColumn5.Name = "dataGridViewTextBoxColumn5";
            this.dataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn5.Width = 80;
            // 
            // pboxArchs
            // 
            this.pboxArchs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxArchs.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxArchs.Location = new System.Drawing.Point(3, 3);
            this.pboxArchs.Name = "pboxArchs";
            this.pboxArchs.Size = new System.Drawing.Size(359, 118);
            this.pboxArchs.TabIndex = 0;
            this.pboxArchs.TabStop = false;
            this.pboxArchs.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxArchs_Paint);
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.groupBox1);
            this.tabPage2.Controls.Add(this.pboxColumns);
            this.tabPage2.Location = new System.Drawing.Point(4, 21);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(365, 451);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "吊杆";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label14);
            this.groupBox1.Controls.Add(this.dgvLassoSet);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.txtLassoSet);
            this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox1.Location = new System.Drawing.Point(3, 121);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(359, 327);
            this.groupBox1.TabIndex = 2;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "拱间立柱参数设置";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label14.Location = new System.Drawing.Point(340, 27);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(11, 12);
            this.label14.TabIndex = 57;
            this.label14.Text = "m";
            // 
            // dgvLassoSet
            // 
            this.dgvLassoSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvLassoSet.AllowDrop = true;
            this.dgvLassoSet.AllowUserToAddRows = false;
            this.dgvLassoSet.AllowUserToDeleteRows = false;
            this.dgvLassoSet.ColumnHeadersHeight = 20;
            this.dgvLassoSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvLassoSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn1,
            this.Column7,
            this.Column8,
            this.dataGridViewTextBoxColumn2,
            this.dataGridViewTextBoxColumn4});
            this.dgvLassoSet.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.dgvLassoSet.Location = new System.Drawing.Point(3, 54);
            this.dgvLassoSet.MultiSelect = false;
            this.dgvLassoSet.Name = "dgvLassoSet";
            this.dgvLassoSet.RowHeadersWidth = 4;
            this.dgvLassoSet.RowTemplate.Height = 20;
            this.dgvLassoSet.Size = new System.Drawing.Size(353, 270);
            this.dgvLassoSet.TabIndex = 56;
            this.dgvLassoSet.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoSet_CellValueChanged);
            this.dgvLassoSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvLassoSet_Scroll);
            this.dgvLassoSet.Leave += new System.EventHandler(this.dgvLassoSet_Leave);
            this.dgvLassoSet.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoSet_CellEndEdit);
            this.dgvLassoSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLassoSet_CellEnter);
            this.dgvLassoSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvLassoSet_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.HeaderText = "编号";
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            this.dataGridViewTextBoxColumn1.ReadOnly = true;
            this.dataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn1.Width = 38;
            // 
            // Column7
            // 
            this.Column7.HeaderText = "横向段数";
            this.Column7.Name = "Column7";
            this.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column7.Width = 65;
            // 
            // Column8
            // 
            this.Column8.HeaderText = "间距";
            this.Column8.Name = "Column8";
            this.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column8.Width = 70;
            // 
            // dataGridViewTextBoxColumn2
            // 
            this.dataGridViewTextBoxColumn2.HeaderText = "材料";
            this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
            this.dataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn2.Width = 68;
            // 
            // dataGridViewTextBoxColumn4
            // 
            this.dataGridViewTextBoxColumn4.HeaderText = "截面";
            this.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4";
            this.dataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn4.Width = 88;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(12, 26);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(83, 12);
            this.label9.TabIndex = 55;
            this.label9.Text = "吊杆纵向布置:";
            // 
            // txtLassoSet
            // 
            this.txtLassoSet.Location = new System.Drawing.Point(97, 21);
            this.txtLassoSet.Name = "txtLassoSet";
            this.txtLassoSet.Size = new System.Drawing.Size(241, 21);
            this.txtLassoSet.TabIndex = 54;
            this.txtLassoSet.Text = "6@30,50,5@30";
            this.txtLassoSet.TextChanged += new System.EventHandler(this.txtLassoSet_TextChanged);
            // 
            // pboxColumns
            // 
            this.pboxColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxColumns.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxColumns.Location = new System.Drawing.Point(3, 3);
            this.pboxColumns.Name = "pboxColumns";
            this.pboxColumns.Size = new System.Drawing.Size(359, 118);
            this.pboxColumns.TabIndex = 1;
            this.pboxColumns.TabStop = false;
            this.pboxColumns.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxColumns_Paint);
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.groupBox3);
            this.tabPage3.Controls.Add(this.pboxBeamBetwArchs);
            this.tabPage3.Location = new System.Drawing.Point(4, 21);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage3.Size = new System.Drawing.Size(365, 451);
            this.tabPage3.TabIndex = 2;
            this.tabPage3.Text = "横系梁";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.label15);
            this.groupBox3.Controls.Add(this.btnArchCrossBeamSection);
            this.groupBox3.Controls.Add(this.btnArchCrossBeamMaterial);
            this.groupBox3.Controls.Add(this.label40);
            this.groupBox3.Controls.Add(this.label39);
            this.groupBox3.Controls.Add(this.label38);
            this.groupBox3.Controls.Add(this.cboxArchCrossBeamSection);
            this.groupBox3.Controls.Add(this.cboxArchCrossBeamMaterial);
            this.groupBox3.Controls.Add(this.txtArchCrossBeamSet);
            this.groupBox3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox3.Location = new System.Drawing.Point(3, 121);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(359, 327);
            this.groupBox3.TabIndex = 42;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "拱间横系梁";
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label15.Location = new System.Drawing.Point(313, 113);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(11, 12);
            this.label15.TabIndex = 57;
            this.label15.Text = "m";
            // 
            // btnArchCrossBeamSection
            // 
            this.btnArchCrossBeamSection.Location = new System.Drawing.Point(233, 72);
            this.btnArchCrossBeamSection.Name = "btnArchCrossBeamSection";
            this.btnArchCrossBeamSection.Size = new System.Drawing.Size(34, 23);
            this.btnArchCrossBeamSection.TabIndex = 36;
            this.btnArchCrossBeamSection.Text = "...";
            this.btnArchCrossBeamSection.UseVisualStyleBackColor = true;
            this.btnArchCrossBeamSection.Click += new System.EventHandler(this.btnArchCrossBeamSection_Click);
            // 
            // btnArchCrossBeamMaterial
            // 
            this.btnArchCrossBeamMaterial.Location = new System.Drawing.Point(233, 38);
            this.btnArchCrossBeamMaterial.Name = "btnArchCrossBeamMaterial";
            this.btnArchCrossBeamMaterial.Size = new System.Drawing.Size(34, 23);
            this.btnArchCrossBeamMaterial.TabIndex = 36;
            this.btnArchCrossBeamMaterial.Text = "...";
            this.btnArchCrossBeamMaterial.UseVisualStyleBackColor = true;
            this.btnArchCrossBeamMaterial.Click += new System.EventHandler(this.btnArchCrossBeamMaterial_Click);
            // 
            // label40
            // 
            this.label40.AutoSize = true;
            this.label40.Location = new System.Drawing.Point(56, 111);
            this.label40.Name = "label40";
            this.label40.Size = new System.Drawing.Size(59, 12);
            this.label40.TabIndex = 3;
            this.label40.Text = "系梁布置:";
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.Location = new System.Drawing.Point(80, 77);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(35, 12);
            this.label39.TabIndex = 2;
            this.label39.Text = "截面:";
            // 
            // label38
            // 
            this.label38.AutoSize = true;
            this.label38.Location = new System.Drawing.Point(80, 43);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(35, 12);
            this.label38.TabIndex = 2;
            this.label38.Text = "材料:";
            // 
            // cboxArchCrossBeamSection
            // 
            this.cboxArchCrossBeamSection.FormattingEnabled = true;
            this.cboxArchCrossBeamSection.Location = new System.Drawing.Point(117, 73);
            this.cboxArchCrossBeamSection.Name = "cboxArchCrossBeamSection";
            this.cboxArchCrossBeamSection.Size = new System.Drawing.Size(110, 20);
            this.cboxArchCrossBeamSection.TabIndex = 1;
            this.cboxArchCrossBeamSection.SelectedValueChanged += new System.EventHandler(this.cboxArchCrossBeamSection_SelectedValueChanged);
            // 
            // cboxArchCrossBeamMaterial
            // 
            this.cboxArchCrossBeamMaterial.FormattingEnabled = true;
            this.cboxArchCrossBeamMaterial.Location = new System.Drawing.Point(117, 39);
            this.cboxArchCrossBeamMaterial.Name = "cboxArchCrossBeamMaterial";
            this.cboxArchCrossBeamMaterial.Size = new System.Drawing.Size(110, 20);
            this.cboxArchCrossBeamMaterial.TabIndex = 1;
            this.cboxArchCrossBeamMaterial.SelectedValueChanged += new System.EventHandler(this.cboxArchCrossBeamMaterial_SelectedValueChanged);
            // 
            // txtArchCrossBeamSet
            // 
            this.txtArchCrossBeamSet.Location = new System.Drawing.Point(117, 107);
            this.txtArchCrossBeamSet.Name = "txtArchCrossBeamSet";
            this.txtArchCrossBeamSet.Size = new System.Drawing.Size(194, 21);
            this.txtArchCrossBeamSet.TabIndex = 0;
            this.txtArchCrossBeamSet.Text = "50,80,90,90";
            this.txtArchCrossBeamSet.TextChanged += new System.EventHandler(this.txtArchCrossBeamSet_TextChanged);
            // 
            // pboxBeamBetwArchs
            // 
            this.pboxBeamBetwArchs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxBeamBetwArchs.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxBeamBetwArchs.Location = new System.Drawing.Point(3, 3);
            this.pboxBeamBetwArchs.Name = "pboxBeamBetwArchs";
            this.pboxBeamBetwArchs.Size = new System.Drawing.Size(359, 118);
            this.pboxBeamBetwArchs.TabIndex = 1;
            this.pboxBeamBetwArchs.TabStop = false;
            this.pboxBeamBetwArchs.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxBeamBetwArchs_Paint);
            // 
            // tabPage6
            // 
            this.tabPage6.Controls.Add(this.groupBox6);
            this.tabPage6.Controls.Add(this.pboxBents);
            this.tabPage6.Location = new System.Drawing.Point(4, 21);
            this.tabPage6.Name = "tabPage6";
            this.tabPage6.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage6.Size = new System.Drawing.Size(365, 451);
            this.tabPage6.TabIndex = 5;
            this.tabPage6.Text = "盖梁";
            this.tabPage6.UseVisualStyleBackColor = true;
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this.dgvCopingSet);
            this.groupBox6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox6.Location = new System.Drawing.Point(3, 121);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(359, 327);
            this.groupBox6.TabIndex = 2;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "盖梁设置";
            // 
            // dgvCopingSet
            // 
            this.dgvCopingSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvCopingSet.AllowUserToAddRows = false;
            this.dgvCopingSet.AllowUserToDeleteRows = false;
            this.dgvCopingSet.ColumnHeadersHeight = 20;
            this.dgvCopingSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvCopingSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn12,
            this.Column6,
            this.dataGridViewTextBoxColumn13,
            this.dataGridViewTextBoxColumn14});
            this.dgvCopingSet.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvCopingSet.Location = new System.Drawing.Point(3, 17);
            this.dgvCopingSet.MultiSelect = false;
            this.dgvCopingSet.Name = "dgvCopingSet";
            this.dgvCopingSet.RowHeadersWidth = 4;
            this.dgvCopingSet.RowTemplate.Height = 20;
            this.dgvCopingSet.Size = new System.Drawing.Size(353, 307);
            this.dgvCopingSet.TabIndex = 20;
            this.dgvCopingSet.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCopingSet_CellValueChanged);
            this.dgvCopingSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvCopingSet_Scroll);
            this.dgvCopingSet.Leave += new System.EventHandler(this.dgvCopingSet_Leave);
            this.dgvCopingSet.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCopingSet_CellEndEdit);
            this.dgvCopingSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCopingSet_CellEnter);
            this.dgvCopingSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvCopingSet_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn12
            // 
            this.dataGridViewTextBoxColumn12.HeaderText = "编号";
            this.dataGridViewTextBoxColumn12.Name = "dataGridViewTextBoxColumn12";
            this.dataGridViewTextBoxColumn12.ReadOnly = true;
            this.dataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn12.Width = 60;
            // 
            // Column6
            // 
            this.Column6.HeaderText = "宽度";
            this.Column6.Name = "Column6";
            this.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column6.Width = 77;
            // 
            // dataGridViewTextBoxColumn13
            // 
            this.dataGridViewTextBoxColumn13.HeaderText = "材料";
            this.dataGridViewTextBoxColumn13.Name = "dataGridViewTextBoxColumn13";
            this.dataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn13.Width = 90;
            // 
            // dataGridViewTextBoxColumn14
            // 
            this.dataGridViewTextBoxColumn14.HeaderText = "截面";
            this.dataGridViewTextBoxColumn14.Name = "dataGridViewTextBoxColumn14";
            this.dataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn14.Width = 102;
            // 
            // pboxBents
            // 
            this.pboxBents.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxBents.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxBents.Location = new System.Drawing.Point(3, 3);
            this.pboxBents.Name = "pboxBents";
            this.pboxBents.Size = new System.Drawing.Size(359, 118);
            this.pboxBents.TabIndex = 1;
            this.pboxBents.TabStop = false;
            this.pboxBents.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxBents_Paint);
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.groupBox7);
            this.tabPage4.Controls.Add(this.pboxBiers);
            this.tabPage4.Location = new System.Drawing.Point(4, 21);
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage4.Size = new System.Drawing.Size(365, 451);
            this.tabPage4.TabIndex = 3;
            this.tabPage4.Text = "桥墩";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // groupBox7
            // 
            this.groupBox7.Controls.Add(this.label19);
            this.groupBox7.Controls.Add(this.label18);
            this.groupBox7.Controls.Add(this.label17);
            this.groupBox7.Controls.Add(this.txtPierHoriDis);
            this.groupBox7.Controls.Add(this.txtPierHoriCount);
            this.groupBox7.Controls.Add(this.dgvPierSet);
            this.groupBox7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox7.Location = new System.Drawing.Point(3, 121);
            this.groupBox7.Name = "groupBox7";
            this.groupBox7.Size = new System.Drawing.Size(359, 327);
            this.groupBox7.TabIndex = 3;
            this.groupBox7.TabStop = false;
            this.groupBox7.Text = "桥墩设置";
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(335, 24);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(11, 12);
            this.label19.TabIndex = 59;
            this.label19.Text = "m";
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(187, 22);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(59, 12);
            this.label18.TabIndex = 59;
            this.label18.Text = "横向间距:";
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Location = new System.Drawing.Point(21, 21);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(59, 12);
            this.label17.TabIndex = 59;
            this.label17.Text = "横向段数:";
            // 
            // txtPierHoriDis
            // 
            this.txtPierHoriDis.Location = new System.Drawing.Point(248, 18);
            this.txtPierHoriDis.Name = "txtPierHoriDis";
            this.txtPierHoriDis.Size = new System.Drawing.Size(85, 21);
            this.txtPierHoriDis.TabIndex = 58;
            this.txtPierHoriDis.Text = "0";
            // 
            // txtPierHoriCount
            // 
            this.txtPierHoriCount.Location = new System.Drawing.Point(82, 17);
            this.txtPierHoriCount.Name = "txtPierHoriCount";
            this.txtPierHoriCount.Size = new System.Drawing.Size(85, 21);
            this.txtPierHoriCount.TabIndex = 58;
            this.txtPierHoriCount.Text = "1";
            // 
            // dgvPierSet
            // 
            this.dgvPierSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvPierSet.AllowUserToAddRows = false;
            this.dgvPierSet.AllowUserToDeleteRows = false;
            this.dgvPierSet.ColumnHeadersHeight = 20;
            this.dgvPierSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvPierSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn15,
            this.dataGridViewTextBoxColumn6,
            this.dataGridViewTextBoxColumn7,
            this.dataGridViewTextBoxColumn17,
            this.dataGridViewTextBoxColumn18,
            this.Column4});
            this.dgvPierSet.Location = new System.Drawing.Point(3, 46);
            this.dgvPierSet.MultiSelect = false;
            this.dgvPierSet.Name = "dgvPierSet";
            this.dgvPierSet.RowHeadersWidth = 4;
            this.dgvPierSet.RowTemplate.Height = 20;
            this.dgvPierSet.Size = new System.Drawing.Size(353, 275);
            this.dgvPierSet.TabIndex = 23;
            this.dgvPierSet.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvPierSet_CellClick);
            // 
            // dataGridViewTextBoxColumn15
            // 
            this.dataGridViewTextBoxColumn15.HeaderText = "编号";
            this.dataGridViewTextBoxColumn15.Name = "dataGridViewTextBoxColumn15";
            this.dataGridViewTextBoxColumn15.ReadOnly = true;
            this.dataGridViewTextBoxColumn15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn15.Width = 35;
            // 
            // dataGridViewTextBoxColumn6
            // 
            this.dataGridViewTextBoxColumn6.HeaderText = "h1";
            this.dataGridViewTextBoxColumn6.Name = "dataGridViewTextBoxColumn6";
            this.dataGridViewTextBoxColumn6.ReadOnly = true;
            this.dataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn6.Width = 40;
            // 
            // dataGridViewTextBoxColumn7
            // 
            this.dataGridViewTextBoxColumn7.HeaderText = "h2";
            this.dataGridViewTextBoxColumn7.Name = "dataGridViewTextBoxColumn7";
            this.dataGridViewTextBoxColumn7.ReadOnly = true;
            this.dataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn7.Width = 40;
            // 
            // dataGridViewTextBoxColumn17
            // 
            this.dataGridViewTextBoxColumn17.HeaderText = "材料";
            this.dataGridViewTextBoxColumn17.Name = "dataGridViewTextBoxColumn17";
            this.dataGridViewTextBoxColumn17.ReadOnly = true;
            this.dataGridViewTextBoxColumn17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn17.Width = 80;
            // 
            // dataGridViewTextBoxColumn18
            // 
            this.dataGridViewTextBoxColumn18.HeaderText = "截面";
            this.dataGridViewTextBoxColumn18.Name = "dataGridViewTextBoxColumn18";
            this.dataGridViewTextBoxColumn18.ReadOnly = true;
            this.dataGridViewTextBoxColumn18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn18.Width = 90;
            // 
            // Column4
            // 
            this.Column4.HeaderText = "";
            this.Column4.Name = "Column4";
            this.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.Column4.Width = 40;
            // 
            // pboxBiers
            // 
            this.pboxBiers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxBiers.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxBiers.Location = new System.Drawing.Point(3, 3);
            this.pboxBiers.Name = "pboxBiers";
            this.pboxBiers.Size = new System.Drawing.Size(359, 118);
            this.pboxBiers.TabIndex = 1;
            this.pboxBiers.TabStop = false;
            this.pboxBiers.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxBiers_Paint);
            // 
            // tabPage5
            // 
            this.tabPage5.Controls.Add(this.groupBox2);
            this.tabPage5.Controls.Add(this.pBoxDeck);
            this.tabPage5.Location = new System.Drawing.Point(4, 21);
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage5.Size = new System.Drawing.Size(365, 451);
            this.tabPage5.TabIndex = 4;
            this.tabPage5.Text = "桥面系";
            this.tabPage5.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.dgvDeckHoriSet);
            this.groupBox2.Controls.Add(this.label20);
            this.groupBox2.Controls.Add(this.txtDeckHoriCount);
            this.groupBox2.Controls.Add(this.label22);
            this.groupBox2.Controls.Add(this.label23);
            this.groupBox2.Controls.Add(this.txtDeckHoriDis);
            this.groupBox2.Controls.Add(this.label35);
            this.groupBox2.Controls.Add(this.label34);
            this.groupBox2.Controls.Add(this.label25);
            this.groupBox2.Controls.Add(this.btnDeckMaterial);
            this.groupBox2.Controls.Add(this.txtDeckMaxUL);
            this.groupBox2.Controls.Add(this.cboxDeckMaterial);
            this.groupBox2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox2.Location = new System.Drawing.Point(3, 121);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(359, 327);
            this.groupBox2.TabIndex = 40;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "桥面系";
            // 
            // dgvDeckHoriSet
            // 
            this.dgvDeckHoriSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvDeckHoriSet.AllowUserToAddRows = false;
            this.dgvDeckHoriSet.AllowUserToDeleteRows = false;
            this.dgvDeckHoriSet.ColumnHeadersHeight = 20;
            this.dgvDeckHoriSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvDeckHoriSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn8,
            this.dataGridViewTextBoxColumn9});
            this.dgvDeckHoriSet.Location = new System.Drawing.Point(14, 107);
            this.dgvDeckHoriSet.MultiSelect = false;
            this.dgvDeckHoriSet.Name = "dgvDeckHoriSet";
            this.dgvDeckHoriSet.RowHeadersWidth = 4;
            this.dgvDeckHoriSet.RowTemplate.Height = 20;
            this.dgvDeckHoriSet.Size = new System.Drawing.Size(333, 83);
            this.dgvDeckHoriSet.TabIndex = 71;
            this.dgvDeckHoriSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvDeckHoriSet_Scroll);
            this.dgvDeckHoriSet.Leave += new System.EventHandler(this.dgvDeckHoriSet_Leave);
            this.dgvDeckHoriSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvDeckHoriSet_CellEnter);
            this.dgvDeckHoriSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvDeckHoriSet_ColumnWidthChanged);
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Location = new System.Drawing.Point(210, 74);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(59, 12);
            this.label20.TabIndex = 74;
            this.label20.Text = "横向间距:";
            // 
            // txtDeckHoriCount
            // 
            this.txtDeckHoriCount.Location = new System.Drawing.Point(70, 68);
            this.txtDeckHoriCount.Name = "txtDeckHoriCount";
            this.txtDeckHoriCount.Size = new System.Drawing.Size(70, 21);
            this.txtDeckHoriCount.TabIndex = 73;
            this.txtDeckHoriCount.Text = "1";
            this.txtDeckHoriCount.TextChanged += new System.EventHandler(this.txtDeckHoriCount_TextChanged);
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Location = new System.Drawing.Point(9, 73);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(59, 12);
            this.label22.TabIndex = 75;
            this.label22.Text = "横向段数:";
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label23.Location = new System.Drawing.Point(336, 77);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(11, 12);
            this.label23.TabIndex = 66;
            this.label23.Text = "m";
            // 
            // txtDeckHoriDis
            // 
            this.txtDeckHoriDis.Location = new System.Drawing.Point(271, 70);
            this.txtDeckHoriDis.Name = "txtDeckHoriDis";
            this.txtDeckHoriDis.Size = new System.Drawing.Size(63, 21);
            this.txtDeckHoriDis.TabIndex = 72;
            this.txtDeckHoriDis.Text = "0";
            // 
            // label35
            // 
            this.label35.AutoSize = true;
            this.label35.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label35.Location = new System.Drawing.Point(336, 35);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(11, 12);
            this.label35.TabIndex = 61;
            this.label35.Text = "m";
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Location = new System.Drawing.Point(186, 33);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(83, 12);
            this.label34.TabIndex = 63;
            this.label34.Text = "最大单元长度:";
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Location = new System.Drawing.Point(33, 34);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(35, 12);
            this.label25.TabIndex = 58;
            this.label25.Text = "材料:";
            // 
            // btnDeckMaterial
            // 
            this.btnDeckMaterial.Location = new System.Drawing.Point(146, 28);
            this.btnDeckMaterial.Name = "btnDeckMaterial";
            this.btnDeckMaterial.Size = new System.Drawing.Size(33, 23);
            this.btnDeckMaterial.TabIndex = 60;
            this.btnDeckMaterial.Text = "...";
            this.btnDeckMaterial.UseVisualStyleBackColor = true;
            this.btnDeckMaterial.Click += new System.EventHandler(this.btnArchCrossBeamMaterial_Click);
            // 
            // txtDeckMaxUL
            // 
            this.txtDeckMaxUL.Location = new System.Drawing.Point(271, 29);
            this.txtDeckMaxUL.Name = "txtDeckMaxUL";
            this.txtDeckMaxUL.Size = new System.Drawing.Size(63, 21);
            this.txtDeckMaxUL.TabIndex = 62;
            this.txtDeckMaxUL.Text = "10";
            // 
            // cboxDeckMaterial
            // 
            this.cboxDeckMaterial.FormattingEnabled = true;
            this.cboxDeckMaterial.Location = new System.Drawing.Point(70, 30);
            this.cboxDeckMaterial.Name = "cboxDeckMaterial";
            this.cboxDeckMaterial.Size = new System.Drawing.Size(70, 20);
            this.cboxDeckMaterial.TabIndex = 59;
            this.cboxDeckMaterial.SelectedValueChanged += new System.EventHandler(this.cboxDeckMaterial_SelectedValueChanged);
            // 
            // pBoxDeck
            // 
            this.pBoxDeck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pBoxDeck.Dock = System.Windows.Forms.DockStyle.Top;
            this.pBoxDeck.Location = new System.Drawing.Point(3, 3);
            this.pBoxDeck.Name = "pBoxDeck";
            this.pBoxDeck.Size = new System.Drawing.Size(359, 118);
            this.pBoxDeck.TabIndex = 1;
            this.pBoxDeck.TabStop = false;
            this.pBoxDeck.Paint += new System.Windows.Forms.PaintEventHandler(this.pBoxDeck_Paint);
            // 
            // btnFrmArchClose
            // 
            this.btnFrmArchClose.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.btnFrmArchClose.Location = new System.Drawing.Point(209, 486);
            this.btnFrmArchClose.Name = "btnFrmArchClose";
            this.btnFrmArchClose.Size = new System.Drawing.Size(75, 23);
            this.btnFrmArchClose.TabIndex = 24;
            this.btnFrmArchClose.Text = "关闭";
            this.btnFrmArchClose.UseVisualStyleBackColor = true;
            this.btnFrmArchClose.Click += new System.EventHandler(this.btnFrmArchClose_Click);
            // 
            // Arch_OK_btn
            // 
            this.Arch_OK_btn.Location = new System.Drawing.Point(88, 486);
            this.Arch_OK_btn.Name = "Arch_OK_btn";
            this.Arch_OK_btn.Size = new System.Drawing.Size(75, 23);
            this.Arch_OK_btn.TabIndex = 23;
            this.Arch_OK_btn.Text = "确定";
            this.Arch_OK_btn.UseVisualStyleBackColor = true;
            this.Arch_OK_btn.Click += new System.EventHandler(this.Arch_OK_btn_Click);
            // 
            // dataGridViewTextBoxColumn8
            // 
            this.dataGridViewTextBoxColumn8.HeaderText = "位置";
            this.dataGridViewTextBoxColumn8.Name = "dataGridViewTextBoxColumn8";
            this.dataGridViewTextBoxColumn8.ReadOnly = true;
            this.dataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn9
            // 
            this.dataGridViewTextBoxColumn9.HeaderText = "截面";
            this.dataGridViewTextBoxColumn9.Name = "dataGridViewTextBoxColumn9";
            this.dataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn9.Width = 200;
            // 
            // frmManyDownArchs
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ClientSize = new System.Drawing.Size(373, 521);
            this.Controls.Add(this.btnFrmArchClose);
            this.Controls.Add(this.Arch_OK_btn);
            this.Controls.Add(this.tabControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmManyDownArchs";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "下承式连续拱桥";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmManyDownArchs_KeyDown);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvArchSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxArchs)).EndInit();
            this.tabPage2.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLassoSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxColumns)).EndInit();
            this.tabPage3.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBeamBetwArchs)).EndInit();
            this.tabPage6.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvCopingSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBents)).EndInit();
            this.tabPage4.ResumeLayout(false);
            this.groupBox7.ResumeLayout(false);
            this.groupBox7.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPierSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxBiers)).EndInit();
            this.tabPage5.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDeckHoriSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pBoxDeck)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
