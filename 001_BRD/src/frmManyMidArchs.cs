/*
 * Collects the layout of a bridge with several arches through text boxes and grids, and turns it
 * into model elements. The constructor parses the default texts and seeds each grid with rows
 * sized from the parsed span and column lists. ControlValueLoad pushes a saved ManyMidInputData
 * back into the controls. GetUnitGroupList does the reverse: it reads the grids, builds and checks
 * a ManyMidInputData, re-parses the texts, and then asks one ManyMidArchs for deck, arches,
 * columns, piers, cross beams, GaiBeams, lassos and GangBis, in that order, appending each result
 * to basicElements. Several floating combo boxes sit over grid cells and are moved onto the
 * current cell by dgvCellEnter.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRD
{
    public partial class frmManyMidArchs : BasicForm
    {
        public BrModel mainWindows;
        public frmMaterialAndSection fmas;
        public List<Material> materialList;
        public List<Section> sectionList;
        public List<Section> deckSections;
        /// <summary>
        /// Parsed from txtSpanArrange by GetInfoFromTextControler. Its count sets the number of
        /// arch rows, and that count minus one sets the number of pier rows.
        /// </summary>
        public List<float> archSet;
        public List<float> columnSet;
        /// <summary>
        /// Parsed from txtLassoSet. Its count sets the row count of both dgvLassoSet and
        /// dgvLassoCoping in the constructor.
        /// </summary>
        public List<float> lassoSet;
        public List<float> archCrossBeamSet;
        /// <summary>
        /// Scalars filled only by GetInfoFromTextControler, so they hold the values from the last
        /// parse, not live text box contents.
        /// </summary>
        public float deckLength, archShiGao, pierHoriDis, deckHoriDis;
        public int archPieces, pierHoriCount, deckHoriCount; 
        public float archDistance;
        public float distanceArchAndDeck;
        public float deckStartPos;
        public float archStartPos;
        public float archMaxUL, deckMaxUL, columnMaxUL, copingLength;
        public Section archCrossBeamSection;
        public Material deckMaterial, archCrossBeamMaterial;
        public List<BasicElement> Elements;
        public System.Collections.ArrayList EgdeArray;
        public List<float> ArchBegins;
        public List<float> archSpans;
        
        /// <summary>
        /// Set to the most recently constructed instance, so a second form replaces the first in
        /// this static.
        /// </summary>
        public static frmManyMidArchs frmMMA;
        public List<DgvLassoInfo> dgvLassoInfos ;
        public List<DgvColumnInfo> dgvColumnInfos ;
        public List<DgvColumnCrossBeamInfo> columnCrossBeamInfos;
        public List<DgvArchInfo> dgvArchInfos ;
        public List<DgvCopingInfo> dgvLassoCopingInfos;
        public List<DgvCopingInfo> dgvColumnCopingInfos;
        public List<DgvPierInfo> dgvPierInfos;

        private TabControl tabControl1;
        private TabPage tabPage1;
        private GroupBox groupBox4;
        private Label label10;
        private Label label7;
        private Label label27;
        private Label label25;
        private TextBox txtDistanceArchAndDeck;
        private Label label4;
        private TextBox txtShiGao;
        private Label label3;
        private Label label6;
        private Label label5;
        private TextBox txtSpanArrange;
        private TextBox txtArchNums;
        private TextBox txtArchsDistance;
        private TabPage tabPage2;
        private TabPage tabPage3;
        private TabPage tabPage6;
        private GroupBox groupBox6;
        private DataGridView dgvLassoCoping;
        private PictureBox pboxBents;
        private TabPage tabPage5;
        private PictureBox pBoxDeck;
        private Button btnFrmArchClose;
        private Button Arch_OK_btn;
        private TabPage tabPage4;
        private GroupBox groupBox7;
        private PictureBox pboxBiers;
        private GroupBox groupBox2;
        private Label label1;
        private TextBox txtArchStartPos;
        private GroupBox groupBox8;
        private DataGridView dgvColumnCoping;
        private GroupBox groupBox1;
        private Label label8;
        private TextBox txtLassoSet;
        private DataGridView dgvLassoSet;
        private PictureBox pictureBox2;
        private PictureBox pictureBox1;
        private GroupBox groupBox3;
        private Label label9;
        private Label label11;
        private TextBox txtColumnSet;
        private TextBox txtColumnMaxUL;
        private TabPage tabPage7;
        private Label label13;
        private TextBox txtArchMaxUL;
        private Label label14;
        private DataGridView dgvArchSet;
        private PictureBox pictureBox3;
        private DataGridView dgvPierSet;
        private PictureBox pictureBox4;
        private GroupBox groupBox5;
        private DataGridView dgvColumnCrossBeam;
        private GroupBox groupBox9;
        private Button btnArchCrossBeamSection;
        private Button btnArchCrossBeamMaterial;
        private Label label40;
        private Label label39;
        private Label label38;
        private ComboBox cboxArchCrossBeamSection;
        private ComboBox cboxArchCrossBeamMaterial;
        private TextBox txtArchCrossBeamSet;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private DataGridViewTextBoxColumn Column4;
        private DataGridViewTextBoxColumn Column9;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private DataGridViewComboBoxColumn Column1;
        private DataGridViewTextBoxColumn Column3;
        private DataGridViewTextBoxColumn Column2;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn5;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn24;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn25;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn26;
        private DataGridViewTextBoxColumn Column5;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn12;
        private DataGridViewTextBoxColumn Column6;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn13;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn14;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn16;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn19;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn20;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn21;
        private Label label17;
        private Label label2;
        private Label label18;
        private Label label19;
        private Label label21;
        private Label label28;
        private Label label29;
        private TextBox txtPierHoriDis;
        private TextBox txtPierHoriCount;
        private Label label30;
        private DataGridView dgvColumnSet;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn27;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn28;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn29;
        private DataGridViewTextBoxColumn Column7;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn30;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn31;
        private Label label31;
        private DataGridView dgvDeckHoriSet;
        private Label label12;
        private Label label16;
        private TextBox txtDeckHoriCount;
        private TextBox txtDeckLength;
        private Label label20;
        private Label label23;
        private Label label24;
        private TextBox txtDeckHoriDis;
        private Label label32;
        private Label label26;
        private TextBox txtDeckStartPos;
        private Label label35;
        private Label label34;
        private Label label33;
        private Button btnDeckMaterial;
        private TextBox txtDeckMaxUL;
        private ComboBox cboxDeckMaterial;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn15;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn11;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn17;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn22;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn23;
        private DataGridViewButtonColumn dataGridViewButtonColumn1;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn6;
        private DataGridViewTextBoxColumn Column8;
        /// <summary>
        /// These combos are created at field initialisation and are never placed by the designer.
        /// The constructor parents each one to its grid, and dgvCellEnter moves it over the active
        /// cell.
        /// </summary>
        private ComboBox cboxArchMaterial = new ComboBox();
        private ComboBox cboxArchSection = new ComboBox();
        private ComboBox cboxLassoMaterial = new ComboBox();
        private ComboBox cboxLassoSection = new ComboBox();
        private ComboBox cboxColumnMaterial = new ComboBox();
        private ComboBox cboxColumnSection = new ComboBox();
        private ComboBox cboxLassoCopingMaterial = new ComboBox();
        private ComboBox cboxLassoCopingSection = new ComboBox();
        private ComboBox cboxColumnCopingMaterial = new ComboBox();
        private ComboBox cboxColumnCopingSection = new ComboBox();
        private ComboBox cboxColumnCrossBeamMaterial = new ComboBox();
        private ComboBox cboxColumnCrossBeamSection = new ComboBox();
        private ComboBox cboxDeckSection = new ComboBox();
        private System.ComponentModel.IContainer components = null;

        public frmManyMidArchs()
        {
            // Must run first, because every grid and text box touched below is created here.
            InitializeComponent();
            // cBoxItemsReLoad later reads SelectedMaterials and SelectedSections from this form.
            fmas = BrModel.brm.frmMS;
            frmMMA = this;
            lassoSet = new List<float>();
            columnSet = new List<float>();
            deckSections = new List<Section>();
            archSet = new List<float>();
            archCrossBeamSet = new List<float>();
            // basicElements is inherited; GetUnitGroupList appends every generated element to it.
            basicElements = new List<BasicElement>();
            Elements = new List<BasicElement>();
            ArchBegins = new List<float>();
            EgdeArray = new System.Collections.ArrayList();
            // Adding each combo to its grid's Controls makes its Left and Top relative to the
            // grid, which is the same frame GetCellDisplayRectangle returns in dgvCellEnter.
            dgvArchSet.Controls.Add(cboxArchMaterial);
            dgvArchSet.Controls.Add(cboxArchSection);
            dgvLassoSet.Controls.Add(cboxLassoMaterial);
            dgvLassoSet.Controls.Add(cboxLassoSection);
            dgvColumnSet.Controls.Add(cboxColumnMaterial);
            dgvColumnSet.Controls.Add(cboxColumnSection);
            dgvLassoCoping.Controls.Add(cboxLassoCopingMaterial);
            dgvLassoCoping.Controls.Add(cboxLassoCopingSection);
            dgvColumnCoping.Controls.Add(cboxColumnCopingMaterial);
            dgvColumnCoping.Controls.Add(cboxColumnCopingSection);
            dgvColumnCrossBeam.Controls.Add(cboxColumnCrossBeamMaterial);
            dgvColumnCrossBeam.Controls.Add(cboxColumnCrossBeamSection);
            dgvDeckHoriSet.Controls.Add(cboxDeckSection);
            // DropDownList stops free typing, so a cell combo can only yield one of its listed
            // entries.
            cboxArchMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxArchSection.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxLassoMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxLassoSection.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxColumnMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxColumnSection.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxLassoCopingMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxLassoCopingSection.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxColumnCopingMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxColumnCopingSection.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxColumnCrossBeamMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxColumnCrossBeamSection.DropDownStyle = ComboBoxStyle.DropDownList;
            cboxDeckSection.DropDownStyle = ComboBoxStyle.DropDownList;
            // Each floating combo starts with a single "..." entry before any material or section
            // names are appended.
            this.cboxArchMaterial.Items.Add("...");
            this.cboxArchSection.Items.Add("...");
            this.cboxLassoMaterial.Items.Add("...");
            this.cboxLassoSection.Items.Add("...");
            this.cboxColumnMaterial.Items.Add("...");
            this.cboxColumnSection.Items.Add("...");
            this.cboxLassoCopingMaterial.Items.Add("...");
            this.cboxLassoCopingSection.Items.Add("...");
            this.cboxColumnCopingMaterial.Items.Add("...");
            this.cboxColumnCopingSection.Items.Add("...");
            this.cboxColumnCrossBeamMaterial.Items.Add("...");
            this.cboxColumnCrossBeamSection.Items.Add("...");
            this.cboxDeckSection.Items.Add("...");
            // Each combo gets its own handler, so a selection can be routed to the matching grid
            // and column.
            this.cboxArchMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxArchMaterial_SelectedIndexChanged);
            this.cboxArchSection.SelectedIndexChanged += new System.EventHandler(this.cboxArchSection_SelectedIndexChanged);
            this.cboxLassoMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxLassoMaterial_SelectedIndexChanged);
            this.cboxLassoSection.SelectedIndexChanged += new System.EventHandler(this.cboxLassoSection_SelectedIndexChanged);
            this.cboxColumnMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxColumnMaterial_SelectedIndexChanged);
            this.cboxColumnSection.SelectedIndexChanged += new System.EventHandler(this.cboxColumnSection_SelectedIndexChanged);
            this.cboxLassoCopingMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxLassoCopingMaterial_SelectedIndexChanged);
            this.cboxLassoCopingSection.SelectedIndexChanged += new System.EventHandler(this.cboxLassoCopingSection_SelectedIndexChanged);
            this.cboxColumnCopingMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxColumnCopingMaterial_SelectedIndexChanged);
            this.cboxColumnCopingSection.SelectedIndexChanged += new System.EventHandler(this.cboxColumnCopingSection_SelectedIndexChanged);
            this.cboxColumnCrossBeamMaterial.SelectedIndexChanged += new System.EventHandler(this.cboxColumnCrossBeamMaterial_SelectedIndexChanged);
            this.cboxColumnCrossBeamSection.SelectedIndexChanged += new System.EventHandler(this.cboxColumnCrossBeamSection_SelectedIndexChanged);
            this.cboxDeckSection.SelectedIndexChanged += new System.EventHandler(this.cboxDeckSection_SelectedIndexChanged);

            // Parses the designer's default texts. Convert throws if any scalar box is empty or
            // not numeric, and the constructor then fails before the grids are seeded.
            GetInfoFromTextControler();
            // The deck grid starts with exactly one row carrying this label, whatever
            // deckHoriCount parsed to.
            this.dgvDeckHoriSet.Rows.Add(new string[] { "中梁截面" }); 
            // For example, three spans give three arch rows plus a summary row, and two pier rows
            // plus a summary row, because piers sit between neighbouring arches.
            dgvRefresh(dgvArchSet, new string[] { "圆弧线", "0" }, archSet.Count);
            dgvRefresh(dgvLassoSet, new string[] { "1", "0" }, lassoSet.Count);
            dgvRefresh(dgvLassoCoping, new string[] { "5" }, lassoSet.Count);
            dgvRefresh(dgvPierSet, new string[] { "5", "20" }, archSet.Count - 1);
            // Column, column coping and column cross-beam grids all get one row per columnSet
            // entry, so their rows line up index by index.
            dgvRefresh(dgvColumnSet, new string[] { "1", "0", "0" }, columnSet.Count);
            dgvRefresh(dgvColumnCoping, new string[] { "5" }, columnSet.Count );
            dgvRefresh(dgvColumnCrossBeam, new string[] { "0" }, columnSet.Count);

        }
        /// <summary>
        /// Restores the form from saved input. It fills the texts and the single material and
        /// section references, then refills each grid through the dgvRefresh overloads that take an
        /// info list and the grid by ref. It does not re-parse the texts, so the numeric fields
        /// stay stale until GetUnitGroupList calls GetInfoFromTextControler.
        /// </summary>
        public void ControlValueLoad(ManyMidInputData inputData)
        {
            this.IsLiangGe = inputData.IsLiangGe;
            // Plain assignment shares these list references with inputData, so later changes to
            // either object show in both.
            this.materialList  = inputData.MaterialList;
            this.sectionList = inputData.SectionList;
            this.txtSpanArrange.Text = inputData.archSetStr;
            this.txtLassoSet.Text = inputData.lassoSetStr; 
            this.txtArchCrossBeamSet.Text = inputData.archCrossBeamSetStr;
            this.txtColumnSet.Text = inputData.columnSetStr;
            this.txtDeckLength.Text = inputData.deckLengthStr;
            this.txtShiGao.Text = inputData.archShiGaoStr;
            this.txtArchNums.Text = inputData.archPiecesStr;
            this.txtArchsDistance.Text = inputData.archDistanceStr;
            this.txtDistanceArchAndDeck.Text = inputData.distanceArchAndDeckStr;
            this.txtDeckStartPos.Text = inputData.deckStartPosStr;
            this.txtArchStartPos.Text = inputData.archStartPosStr;
            this.txtArchMaxUL.Text = inputData.archMaxULStr;
            this.txtDeckMaxUL.Text = inputData.deckMaxULStr;
            this.txtColumnMaxUL.Text = inputData.columnMaxULStr;
            this.txtPierHoriCount.Text = inputData.pierHoriCountStr;
            this.txtPierHoriDis.Text = inputData.pierHoriDisStr;
            this.txtDeckHoriCount.Text = inputData.deckHoriCountStr;
            this.txtDeckHoriDis.Text = inputData.deckHoriDisStr;
            // deckSections is replaced by the saved list here, and that list then drives the
            // refill of dgvDeckHoriSet below.
            this.deckSections = inputData.deckSections;
            this.archCrossBeamSection = inputData.archCrossBeamSection;
            this.deckMaterial = inputData.deckMaterial;
            this.archCrossBeamMaterial = inputData.archCrossBeamMaterial;
            // A null reference shows as an empty combo text instead of throwing on GetID_Name.
            this.cboxArchCrossBeamSection.Text = (archCrossBeamSection == null)?"": archCrossBeamSection.GetID_Name();
            this.cboxDeckMaterial.Text = (deckMaterial == null) ? "" : deckMaterial.GetID_Name();
            this.cboxArchCrossBeamMaterial.Text = (archCrossBeamMaterial == null) ? "" : archCrossBeamMaterial.GetID_Name();
            // The grid refill follows all text and reference assignments, so any overload that
            // reads form state sees the restored values.
            dgvRefresh(this.deckSections, ref dgvDeckHoriSet);
            dgvRefresh(inputData.dgvArchInfos, ref dgvArchSet);
            dgvRefresh(inputData.dgvLassoInfos, ref dgvLassoSet);
            dgvRefresh(inputData.dgvColumnInfos, ref dgvColumnSet);
            dgvRefresh(inputData.columnCrossBeamInfos, ref dgvColumnCrossBeam);
            dgvRefresh(inputData.dgvLassoCopingInfos, ref dgvLassoCoping);
            dgvRefresh(inputData.dgvColumnCopingInfos, ref dgvColumnCoping);
            dgvRefresh(inputData.dgvPierInfos, ref dgvPierSet);
            
            
        }
        /// <summary>
        /// Builds the element list in a fixed order. The grids are read first so ManyMidInputData
        /// can validate them, and any non-empty ErrorStr throws before anything is appended to
        /// basicElements. Only then are the texts re-parsed and the elements generated.
        /// </summary>
        protected override void GetUnitGroupList()
        {
            dgvArchInfos = GetDgvArchInfo();
            dgvLassoCopingInfos = GetDgvLassoCopingInfo();
            dgvColumnInfos = GetDgvColumnInfo();
            dgvColumnCopingInfos = GetDgvColumnCopingInfo();
            columnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
            dgvLassoInfos = GetDgvLassoInfo();
            dgvPierInfos = GetDgvPierInfo();
            // GetDeckDgvSections reads back the deck grid, so deckSections now reflects any user
            // edits rather than the list loaded earlier.
            deckSections = GetDeckDgvSections();
            // The constructor also gets the raw grids and the section and material delete counts
            // from frmMaterialAndSection.frmMS, alongside the already extracted info lists.
            inputData = new ManyMidInputData(txtSpanArrange.Text, txtLassoSet.Text, txtColumnSet.Text, txtDeckLength.Text, txtShiGao.Text, txtArchNums.Text, txtArchsDistance.Text,
                                            txtArchCrossBeamSet.Text, txtDistanceArchAndDeck.Text, txtDeckStartPos.Text, txtArchStartPos.Text, txtPierHoriCount.Text, txtPierHoriDis.Text, txtArchMaxUL.Text, txtDeckMaxUL.Text, txtColumnMaxUL.Text, txtDeckHoriCount.Text, txtDeckHoriDis.Text,
                                             deckSections, archCrossBeamSection, deckMaterial, archCrossBeamMaterial, dgvLassoInfos, dgvColumnInfos, columnCrossBeamInfos, dgvArchInfos, dgvLassoCopingInfos, dgvColumnCopingInfos, dgvPierInfos, materialList, sectionList,
                                            frmMaterialAndSection.frmMS.sectionDeleteCount, frmMaterialAndSection.frmMS.materialDeleteCount, dgvArchSet, dgvLassoSet, dgvColumnSet, dgvLassoCoping, dgvColumnCoping, dgvColumnCrossBeam);
            // The thrown message is ErrorStr itself, so the caller sees the validation text
            // unchanged.
            if (inputData.ErrorStr != "")   throw new Exception(inputData.ErrorStr);
            // The numeric fields are refreshed only after validation passes, so the values used
            // below match the current texts.
            GetInfoFromTextControler();
            // The coping infos go to the constructor rather than to a later call, so this
            // ManyMidArchs instance is tied to them for every call below.
            ManyMidArchs ma = new ManyMidArchs(dgvLassoCopingInfos, dgvColumnCopingInfos);
            // The deck height is passed as archShiGao minus distanceArchAndDeck; for example, 20
            // and 5 give 15. The deck is laid out against both lassoSet and columnSet.
            basicElements.Add(ma.GetDetailDeck(archShiGao - distanceArchAndDeck, deckStartPos, deckLength, lassoSet, columnSet, deckHoriCount, deckHoriDis, deckMaxUL, deckMaterial, deckSections));
            // The first argument is fixed at 0, and the arches begin at archStartPos with one
            // entry per archSet span.
            List<DetailOneArch> doas = ma.GetDetailArchs(0, archStartPos, archSet, archShiGao, archPieces, archDistance, dgvArchInfos, archCrossBeamSet, archCrossBeamMaterial, archMaxUL);
            foreach (DetailOneArch doa in doas)
            {
                basicElements.Add(doa);
            }
            // One spacing list and one material are added per cross-beam row, keeping both lists
            // index-aligned with columnCrossBeamInfos. Row i's spacing therefore pairs with row
            // i's material.
            List<List<float>> colCrossbeamSet = new List<List<float>>();
            List<Material> crossbeamMaterial = new List<Material>();
            foreach (DgvColumnCrossBeamInfo dgvcc in columnCrossBeamInfos)
            {
                // Each row's arrangeStr is parsed with the same GetValueFromStr used for the text
                // boxes.
                colCrossbeamSet.Add(OrganizeComponent.GetValueFromStr(dgvcc.arrangeStr));
                crossbeamMaterial.Add(dgvcc.Material);
            }
            List<DetailOneColumn> doCs = ma.GetDetailColumns(dgvColumnInfos, colCrossbeamSet, crossbeamMaterial, columnMaxUL);
            foreach (DetailOneColumn doC in doCs)
            {
                basicElements.Add(doC);
            }
            List<DetailOnePier> doPs = ma.GetDetailPiers(dgvPierInfos, pierHoriCount, pierHoriDis);
            foreach (DetailOnePier doP in doPs)
            {
                basicElements.Add(doP);
            }
            // Cross beams are generated twice: once for the arches, using the single
            // archCrossBeamSection, and once from the per-row column cross-beam infos.
            List<DetailOneCrossBeam> doCBs = ma.GetDetailCrossBeams(archCrossBeamSection);
            foreach (DetailOneCrossBeam doCB in doCBs)
            {
                basicElements.Add(doCB);
            }
            doCBs = ma.GetDetailCrossBeams(columnCrossBeamInfos);
            foreach (DetailOneCrossBeam doCB in doCBs)
            {
                basicElements.Add(doCB);
            }
            // With no arguments, its input can only come from ma itself or shared state. Keep it
            // after the calls above so it sees the same state it sees now.
            List<DetailOneGaiBeam> doGBs = ma.GetDetailGaiBeams();
            foreach (DetailOneGaiBeam doGB in doGBs)
            {
                basicElements.Add(doGB);
            }
            // Unlike the earlier calls, lassos and GangBis are read back from ma's DetailLassos
            // and DetailGangBis collections after the call, rather than from a return value.
            ma.GetDetailLassos(dgvLassoInfos);
            for (int i = 0; i < ma.DetailLassos.Count; i++)
            {
                basicElements.Add(ma.DetailLassos[i]);
            }
            ma.GetDetailGangBi();
            for (int i = 0; i < ma.DetailGangBis.Count; i++)
            {
                basicElements.Add(ma.DetailGangBis[i]);
            }
        }
        /// <summary>
        /// Confirm comes from the base form. The main model then reloads through QLJCDataLoad, and
        /// the form closes only when the inherited allowClose flag is set, so the dialog stays open
        /// when that flag is false.
        /// </summary>
        private void Arch_OK_btn_Click(object sender, EventArgs e)
        {
            Confirm();
            BrModel.brm.QLJCDataLoad();
            if(allowClose) this.Close();
        }

        /// <summary>
        /// Closes without calling Confirm, so nothing entered is gathered or pushed to the main
        /// model.
        /// </summary>
        private void btnFrmArchClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// Shows the floating material combo over column materialCellPos and the section combo over
        /// the next column, and hides both on any other column. For example, with materialCellPos
        /// 2, column 2 shows materials and column 3 shows sections. Only one combo is ever visible
        /// at a time.
        /// </summary>
        private void dgvCellEnter(DataGridView dgv,ComboBox cboxMaterial,ComboBox cboxSection,int materialCellPos)
        {
            // Any exception is swallowed, for example a null CurrentCell. The combos then keep
            // whatever visibility they had before.
            try
            {
                if (dgv.CurrentCell.ColumnIndex == materialCellPos)
                {
                    // Passing false for cutOverflow returns the full cell rectangle, so the combo
                    // covers the whole cell even when it is partly scrolled out of view.
                    Rectangle rect = dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, false);
                    cboxMaterial.Left = rect.Left;
                    cboxMaterial.Top = rect.Top;
                    cboxMaterial.Width = rect.Width;
                    cboxMaterial.Height = rect.Height;
                    cboxMaterial.Visible = true;
                    cboxSection.Visible = false;
                }
                else if (dgv.CurrentCell.ColumnIndex == materialCellPos+1)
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
                    cboxMaterial.Visible = false;
                    cboxSection.Visible = false;
                }
            }
            catch { }
        }
        /// <summary>
        /// Clears the grid and writes rowCount numbered rows, each made of a row number followed by
        /// the defaults in str, plus one summary row. For example, str {"1","0"} with rowCount 2
        /// gives {"1","1","0"}, {"2","1","0"} and {"1～2","1","0"}. With rowCount 0 the grid is left
        /// empty, but a negative count skips the early return and adds only the summary row.
        /// </summary>
        private void dgvRefresh(DataGridView dgv, string[] str, int rowCount)
        {
            dgv.Rows.Clear();
            if (rowCount == 0) return;
            // Slot 0 is reserved for the row label, so the defaults shift one column to the right.
            string[] newStr = new string[str.Length + 1];
            for (int i = 1; i < newStr.Length; i++)
            {
                newStr[i] = str[i - 1];
            }
            for (int i = 0; i < rowCount; i++)
            {
                // The same array is reused for every row; Rows.Add copies the values into new
                // cells, so overwriting slot 0 does not change earlier rows.
                newStr[0] = (i + 1).ToString(); 
                dgv.Rows.Add(newStr);
            }
            // Rows.Count is read after the loop, so the summary range covers the rows just added,
            // plus any uncommitted new row the grid may show.
            newStr[0] = "1～" + dgv.Rows.Count.ToString();
            dgv.Rows.Add(newStr);
        }
        //数据获取部分
        private void GetInfoFromTextControler()
        {
            // List fields go through GetValueFromStr, while scalars use Convert with the current
            // culture. Convert throws a FormatException on empty or non-numeric text and an
            // OverflowException on out-of-range integers. Because the fields are assigned one by
            // one, a failure leaves the earlier ones updated and the later ones unchanged.
            archSet             = OrganizeComponent.GetValueFromStr(this.txtSpanArrange.Text);
            lassoSet            = OrganizeComponent.GetValueFromStr(this.txtLassoSet.Text);
            columnSet           = OrganizeComponent.GetValueFromStr(this.txtColumnSet.Text);
            deckLength          = Convert.ToSingle(this.txtDeckLength.Text);
            archCrossBeamSet    = OrganizeComponent.GetValueFromStr(this.txtArchCrossBeamSet.Text);
            archShiGao          = Convert.ToSingle(this.txtShiGao.Text);
            // archPieces and the two count fields must hold integers; text such as "2.5" makes
            // Convert.ToInt32 throw.
            archPieces          = Convert.ToInt32(this.txtArchNums.Text);
            archDistance        = Convert.ToSingle(this.txtArchsDistance.Text);
            distanceArchAndDeck = Convert.ToSingle(this.txtDistanceArchAndDeck.Text);
            deckStartPos        = Convert.ToSingle(this.txtDeckStartPos.Text);
            archStartPos        = Convert.ToSingle(this.txtArchStartPos.Text);
            pierHoriCount       = Convert.ToInt32(this.txtPierHoriCount.Text);
            pierHoriDis         = Convert.ToSingle(this.txtPierHoriDis.Text);
            deckMaxUL           = Convert.ToSingle(txtDeckMaxUL.Text);
            archMaxUL           = Convert.ToSingle(txtArchMaxUL.Text);
            columnMaxUL         = Convert.ToSingle(txtColumnMaxUL.Text);
            deckHoriCount       = Convert.ToInt32(this.txtDeckHoriCount.Text);
            deckHoriDis         = Convert.ToSingle(this.txtDeckHoriDis.Text);
        }

        /// <summary>
        /// Reloads the material and section choices from fmas's current selections. Only the three
        /// designer combos are cleared before refilling.
        /// </summary>
        public override void cBoxItemsReLoad()
        {
            materialList = fmas.SelectedMaterials;
            sectionList = fmas.SelectedSections;
            this.cboxDeckMaterial.Items.Clear();
            this.cboxArchCrossBeamMaterial.Items.Clear();
            this.cboxArchCrossBeamSection.Items.Clear();
            // A null list skips filling, leaving the cleared combos empty apart from what the bind
            // calls add.
            if (materialList != null)
            {
                foreach (Material material in materialList)
                {
                    // cboxArchMaterial, one of the floating cell combos, is filled here alongside
                    // the deck and arch cross-beam material combos.
                    this.cboxArchMaterial.Items.Add(material.GetID_Name());
                    this.cboxDeckMaterial.Items.Add(material.GetID_Name());
                    this.cboxArchCrossBeamMaterial.Items.Add(material.GetID_Name());
                }
            }
            if (sectionList != null)
            {
                foreach (Section section in sectionList)
                {
                    // Sections go only to the arch cross-beam combo in this loop.
                    this.cboxArchCrossBeamSection.Items.Add(section.GetID_Name());
                }
            }
            // Both bind calls run after the lists are refreshed, so they see the current
            // materialList and sectionList.
            BindSection();
            BindMaterial();//使下拉列表的值生效
        }
    }
}
