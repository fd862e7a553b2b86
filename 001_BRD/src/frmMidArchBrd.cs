/*
 * Collects the inputs for a 中承式拱桥 model in a tabbed dialog, draws live line previews of them, and
 * on request turns them into the element list in basicElements. Text boxes are parsed into float
 * fields and spacing lists (columnSet, lassoSet, archCrossBeamSet). The length of each list sets
 * how many rows its grids get, and every grid ends with a "1～N" summary row whose edits are copied
 * to all rows above it. Material and section cells are edited through drop-down lists laid over
 * the cell, whose Tag holds the chosen object. ControlValueLoad restores saved input by writing
 * the text boxes first and the grids last. GetUnitGroupList reads everything back, validates it
 * through MidInputData and asks MidArchBridge for each part in turn.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using openglFramework;
using Geometry;

namespace BRD
{
    public partial class frmMidArchBrd : BasicForm
    {
        /// <summary>
        /// Shared material/section dialog, taken from BrModel.brm.frmMS in the constructor. Every
        /// "..." choice and every selector button opens one of its tabs through TabPageSelectedShow
        /// with "M" or "S". cBoxItemsReLoad reads its SelectedMaterials and SelectedSections to
        /// refill the lists used here.
        /// </summary>
        public frmMaterialAndSection fmas;
     
         /// <summary>
         /// Spacings parsed from txtColumnSet by OrganizeComponent.GetValueFromStr. Its Count sets
         /// the data-row count of dgvColumnSet, dgvColumnCoping and dgvColumnCrossBeam. The preview
         /// painters take running sums of its entries as the x offsets of the column markers, and
         /// they index it by the row position of those grids.
         /// </summary>
         public List<float> columnSet;

        /// <summary>
        /// Spacings parsed from txtLassoSet. Its Count sets the data-row count of dgvLassoSet and
        /// dgvLassoCoping. The painters index it with the position of each dgvLassoCoping row, so
        /// both grids must be rebuilt whenever the list changes, as txtLassoSet_TextChanged does.
        /// </summary>
        public List<float> lassoSet;

        /// <summary>
        /// Spacings parsed from txtArchCrossBeamSet. They are passed to WndGraph.GetDrawingEdge for
        /// the preview markers and to GetDetailOneArch when the model is built.
        /// </summary>
        public List<float> archCrossBeamSet;

        //拱轴类型
        public AxisType axisType;


        //输入数据
        public float startPosOfArch;
        /// <summary>
        /// Set from txtShiGao only when the text is a positive number. archShiGao -
        /// disBetArchAndDeck is the deck height used by every preview and by GetDetailDeck; with
        /// the defaults that is 10 - 7 = 3.
        /// </summary>
        public float archShiGao;
        /// <summary>
        /// Set from txtArchSpan only when the text is a positive number. The arch preview
        /// dimensions it from x = 0 to x = archSpan.
        /// </summary>
        public float archSpan;

        /// <summary>
        /// Has no TextChanged handler, so it only takes the current txtArchDistance value when
        /// GetInfoFromTextControler runs. It is passed to GetDetailOneArch.
        /// </summary>
        public float archDistance;

        /// <summary>
        /// The deck start is also copied into startPosOfLasso and startPosOfColumn inside
        /// GetInfoFromTextControler. The lasso coping markers in the previews are placed relative
        /// to this value.
        /// </summary>
        public float startPosOfDeck;

        /// <summary>
        /// Updated by txtDeckLength_TextChanged for positive numbers. pictureBox5 uses it as the
        /// length of its deck dimension.
        /// </summary>
        public float deckLength;

        /// <summary>
        /// Updated only for positive numbers. It is subtracted from archShiGao to get the deck
        /// height, so both values must be current before a preview is painted.
        /// </summary>
        public float disBetArchAndDeck;

        /// <summary>
        /// Has no text box of its own. It is set only in GetInfoFromTextControler, equal to
        /// startPosOfDeck at that moment, and is passed to GetDrawingEdge.
        /// </summary>
        public float startPosOfLasso;

        /// <summary>
        /// Set together with startPosOfLasso from startPosOfDeck in GetInfoFromTextControler, and
        /// passed to GetDrawingEdge.
        /// </summary>
        public float startPosOfColumn;

        /// <summary>
        /// Read only in GetInfoFromTextControler, because txtDeckHoriDis has no change handler. It
        /// is passed to GetDetailDeck.
        /// </summary>
        public float deckHoriDis;  //桥面系横向间距

        /// <summary>
        /// Maximum element length for the arch. It is read only in GetInfoFromTextControler and
        /// passed to GetDetailOneArch.
        /// </summary>
        public float archMaxUL;

        /// <summary>
        /// Read only in GetInfoFromTextControler and passed to GetDetailDeck.
        /// </summary>
        public float deckMaxUL;  //桥面系最大单元长度

        /// <summary>
        /// Read only in GetInfoFromTextControler and passed to GetDetailColumns as the single limit
        /// for all columns.
        /// </summary>
        public float columnMaxUL;

        /// <summary>
        /// Parsed with Convert.ToInt32, so a non-integer text in txtArchPieces makes
        /// GetInfoFromTextControler throw.
        /// </summary>
        public int archPieces;

        /// <summary>
        /// Besides feeding GetDetailDeck, this count decides which rows
        /// txtDeckHoriCount_TextChanged puts in dgvDeckHoriSet: one row for 1, two for 2, three for
        /// anything larger.
        /// </summary>
        public int deckHoriCount; //桥面系横向段数
            

        //材料和截面
        public Material archMaterial;
        /// <summary>
        /// Chosen through cboxDeckMaterial, whose item index maps directly into materialList.
        /// </summary>
        public Material deckMaterial;
        /// <summary>
        /// Chosen through cboxArchCrossBeamMaterial. It is passed to GetDetailOneArch along with
        /// archMaterial.
        /// </summary>
        public Material archCrossBeamMaterial;

        /// <summary>
        /// Item order must match the combo boxes filled from it. The top-level combos index it
        /// directly, while the in-grid combos use SelectedIndex - 1 because they carry a leading
        /// "..." item.
        /// </summary>
        public List<Material> materialList;
        /// <summary>
        /// Same ordering rule as materialList. It is indexed directly by cboxArchSection1 and
        /// cboxArchCrossBeamSection, and with an offset of one by the in-grid section combos.
        /// </summary>
        public List<Section> sectionList;
        /// <summary>
        /// Holds three slots filled by GetDeckDgvSections, one per row of dgvDeckHoriSet. Slots
        /// without a row stay null.
        /// </summary>
        public List<Section> deckSections;
        /// <summary>
        /// Chosen through cboxArchSection1 and passed to GetDetailOneArch.
        /// </summary>
        public Section archSection1;
        /// <summary>
        /// Chosen through cboxArchCrossBeamSection. It is handed to the
        /// MidArchBridge.GetDetailCrossBeams overload that takes a single Section.
        /// </summary>
        public Section archCrossBeamSection;


        /// <summary>
        /// Static handle set to the most recently constructed instance, so code outside the form
        /// can reach it.
        /// </summary>
        public static frmMidArchBrd frmMAB;  //自身

        /// <summary>
        /// Snapshot of the dgvLassoSet data rows, refreshed at the start of GetUnitGroupList.
        /// </summary>
        public List<DgvLassoInfo> dgvLassoInfos;
        /// <summary>
        /// Snapshot of the dgvColumnSet data rows, refreshed in GetUnitGroupList and passed to
        /// GetDetailColumns.
        /// </summary>
        public List<DgvColumnInfo> dgvColumnInfos;
        /// <summary>
        /// Snapshot of the dgvColumnCrossBeam rows. Each entry's arrangeStr is parsed into the
        /// offset lists for GetDetailColumns.
        /// </summary>
        public List<DgvColumnCrossBeamInfo> dgvColumnCrossBeamInfos;
        /// <summary>
        /// Lasso coping rows. They are passed to the MidArchBridge constructor rather than to a
        /// later call.
        /// </summary>
        public List<DgvCopingInfo> dgvLassoCopingInfos;
        /// <summary>
        /// Column coping rows, also given to the MidArchBridge constructor.
        /// </summary>
        public List<DgvCopingInfo> dgvColumnCopingInfos;

        /// <summary>
        /// Floating editors for the column grid's material and section cells. The constructor adds
        /// them to the grid's Controls, and dgvCellEnter moves one of them over the current cell.
        /// </summary>
        private ComboBox cboxColumnMaterial = new ComboBox();
        private ComboBox cboxColumnSection = new ComboBox();

        /// <summary>
        /// Floating editors for the material and section cells of dgvColumnCrossBeam.
        /// </summary>
        private ComboBox cboxColumnCrossBeamMaterial = new ComboBox();
        private ComboBox cboxColumnCrossBeamSection = new ComboBox();

        /// <summary>
        /// Floating editors for dgvLassoSet columns 3 and 4.
        /// </summary>
        private ComboBox cboxLassoMaterial = new ComboBox();
        private ComboBox cboxLassoSection = new ComboBox();

        /// <summary>
        /// Floating editors for dgvLassoCoping columns 2 and 3.
        /// </summary>
        private ComboBox cboxLassoCopingMaterial = new ComboBox();
        private ComboBox cboxLassoCopingSection = new ComboBox();

        /// <summary>
        /// Floating editors for dgvColumnCoping columns 2 and 3.
        /// </summary>
        private ComboBox cboxColumnCopingMaterial = new ComboBox();
        private ComboBox cboxColumnCopingSection = new ComboBox();

        /// <summary>
        /// The deck grid has only one editable column, so a single section combo is enough here.
        /// </summary>
        private ComboBox cboxDeckSection = new ComboBox();
     
        /// <summary>
        /// Order matters here. The lists exist before cBoxAxisType.SelectedIndex fires its handler,
        /// and GetInfoFromTextControler parses the default texts before the grids are sized from
        /// the resulting list counts.
        /// </summary>
        public frmMidArchBrd()
        {
            InitializeComponent();
            // Holds on to the shared dialog. The "..." handlers call into it, so it has to be set
            // before any grid combo can react.
            this.fmas = BrModel.brm.frmMS;
            // Publishes this instance through the static frmMAB.
            frmMAB = this;
            lassoSet = new List<float>();
            columnSet = new List<float>();
            deckSections = new List<Section>();
            archCrossBeamSet = new List<float>();
            // Created empty here. GetUnitGroupList only appends to it.
            basicElements = new List<BasicElement>();
            // Setting the index raises cBoxAxisType_SelectedValueChanged, which sets axisType to
            // 圆弧线 and invalidates pBoxArch.
            cBoxAxisType.SelectedIndex = 0;

            //dingyi
            {
                // As child controls of the grid, the combos share the grid's coordinate space.
                // That is the space GetCellDisplayRectangle reports in, so dgvCellEnter can copy
                // the rectangle straight onto Left, Top, Width and Height.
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


                // DropDownList stops the user from typing free text. Any SelectedIndex other than
                // -1 therefore names a real item, which the handlers use as an index into
                // materialList or sectionList.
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

                // The "..." placeholder sits at index 0. A choice at index i ≥ 1 maps to list
                // entry i - 1, and choosing the placeholder itself opens the material/section
                // dialog. BindMaterial and BindSection put it back at the front each time they
                // rebuild the items.
                cboxLassoMaterial.Items.Add("...");
                cboxLassoSection.Items.Add("...");

                cboxColumnMaterial.Items.Add("...");
                cboxColumnSection.Items.Add("...");

                cboxLassoCopingMaterial.Items.Add("...");
                cboxLassoCopingSection.Items.Add("...");

                cboxColumnCopingMaterial.Items.Add("...");
                cboxColumnCopingSection.Items.Add("...");

                cboxColumnCrossBeamMaterial.Items.Add("...");
                cboxColumnCrossBeamSection.Items.Add("...");

                cboxDeckSection.Items.Add("...");


                // One SelectedIndexChanged handler per floating combo. Each one writes the chosen
                // object into the current cell's Tag and its text into the cell's Value.
                cboxLassoMaterial.SelectedIndexChanged += new EventHandler(cboxLassoMaterial_SelectedIndexChanged);
                cboxLassoSection.SelectedIndexChanged += new EventHandler(cboxLassoSection_SelectedIndexChanged);

                cboxColumnMaterial.SelectedIndexChanged += new EventHandler(cboxColumnMaterial_SelectedIndexChanged);
                cboxColumnSection.SelectedIndexChanged += new EventHandler(cboxColumnSection_SelectedIndexChanged);

                cboxLassoCopingMaterial.SelectedIndexChanged += new EventHandler(cboxLassoCopingMaterial_SelectedIndexChanged);
                cboxLassoCopingSection.SelectedIndexChanged += new EventHandler(cboxLassoCopingSection_SelectedIndexChanged);

                cboxColumnCopingMaterial.SelectedIndexChanged += new EventHandler(cboxColumnCopingMaterial_SelectedIndexChanged);
                cboxColumnCopingSection.SelectedIndexChanged += new EventHandler(cboxColumnCopingSection_SelectedIndexChanged);

                cboxColumnCrossBeamMaterial.SelectedIndexChanged += new EventHandler(cboxColumnCrossBeamMaterial_SelectedIndexChanged);
                cboxColumnCrossBeamSection.SelectedIndexChanged += new EventHandler(cboxColumnCrossBeamSection_SelectedIndexChanged);

                cboxDeckSection.SelectedIndexChanged += new EventHandler(cboxDeckSection_SelectedIndexChanged);
            }

            // Parses the default texts from InitializeComponent into the fields. Any text that
            // Convert cannot read would throw here and abort construction.
            GetInfoFromTextControler();
            // The single row matches what txtDeckHoriCount_TextChanged builds for a count of 1.
            // That handler did not run for the initial "1", because InitializeComponent assigns
            // the Text before wiring the event.
            this.dgvDeckHoriSet.Rows.Add("中梁截面");
            // Coping rows start with width "1"; lasso rows start with 段数 "1" and 间距 "0". Each grid
            // gets one numbered row per lassoSet entry plus the summary row.
            dgvRefresh(dgvLassoCoping, lassoSet.Count, new string[] { "1" });
            dgvRefresh(dgvLassoSet, lassoSet.Count, new string[] { "1", "0" });

            // Column grids get the same numbering from columnSet.Count. Copings default to width
            // "1", cross beams to an arrangement of "0", and columns to "1", "0", "0" for 段数, 间距
            // and 柱底桥面距.
            dgvRefresh(dgvColumnCoping, columnSet.Count, new string[] { "1" });
            dgvRefresh(dgvColumnCrossBeam, columnSet.Count, new string[] { "0" });
            dgvRefresh(dgvColumnSet, columnSet.Count, new string[] { "1", "0", "0" });
     
        }

         //控件赋值函数，传入的参数是中承式拱桥类型
        public void ControlValueLoad(MidInputData inputData)
        {
            // Takes the lists from the saved data rather than from fmas. Entries restored later
            // are therefore resolved against the same material and section order they were saved
            // with.
            IsLiangGe = inputData.IsLiangGe;
            this.materialList = inputData.MaterialList;
            this.sectionList = inputData.SectionList;

            #region //基本数据集
            // Assigning Text raises the matching TextChanged handler whenever the value differs.
            // Those handlers reparse fields, rebuild grids from the new list lengths and
            // invalidate previews.
            this.txtArchStartPos.Text = inputData.startPosOfArchStr;
            this.txtArchSpan.Text = inputData.archSpanStr;
            this.txtShiGao.Text = inputData.archShiGaoStr;
            this.txtArchDistance.Text = inputData.archDistanceStr;
            this.txtDisBetArchAndDeck.Text = inputData.disBetArchAndDeckStr;
            this.txtArchPieces.Text = inputData.archPiecesStr;
            this.txtArchMaxUL.Text = inputData.archMaxULStr;

            // Setting these texts can rebuild dgvColumnSet, dgvLassoSet and their coping and
            // cross-beam grids with default rows. That is why the saved grid contents are applied
            // only at the end of this method.
            this.txtColumnSet.Text = inputData.cloumnsetStr;
            this.txtLassoSet.Text = inputData.lassosetStr;
            this.txtColumnMaxUL.Text = inputData.columnMaxULStr;


            // Reparses archCrossBeamSet and repaints pictureBox3 when the text is a valid
            // arrangement.
            this.txtArchCrossBeamSet.Text = inputData.archCrossBeamSetStr;

            this.txtDeckStartPos.Text = inputData.startPosOfDeckStr;
            this.txtDeckLength.Text = inputData.deckLengthStr;
            this.txtDeckMaxUL.Text = inputData.deckMaxULStr;
       

            // A changed count rebuilds the dgvDeckHoriSet rows, so the saved deck sections are
            // applied to the grid only after this line.
            this.txtDeckHoriCount.Text = inputData.deckHoriCountStr;
            this.txtDeckHoriDis.Text = inputData.deckHoriDisStr;

            // The objects are assigned directly to the fields. The combo boxes below only display
            // their ID_Name text.
            this.archMaterial = inputData.archMaterial;
            this.archSection1 = inputData.archSection1;
            this.archCrossBeamSection = inputData.archCrossBeamSection;
            this.archCrossBeamMaterial = inputData.archCrossBeamMaterial;

            // A null entry shows an empty box instead of throwing on GetID_Name.
            this.cboxArchMaterial.Text = archMaterial == null ? "" : archMaterial.GetID_Name();
            this.cboxArchSection1.Text = archSection1 == null ? "" : archSection1.GetID_Name();

            this.cboxArchCrossBeamMaterial.Text = archCrossBeamMaterial == null ? "" : archCrossBeamMaterial.GetID_Name();
            this.cboxArchCrossBeamSection.Text = archCrossBeamSection == null ? "" : archCrossBeamSection.GetID_Name();

            this.deckMaterial = inputData.deckMaterial;
            this.deckSections = inputData.deckSections;
            this.cboxDeckMaterial.Text = deckMaterial == null ? "" : deckMaterial.GetID_Name();

            // The enum member names are the same strings as the combo items ("圆弧线", "二次抛物线",
            // "悬链线"), so writing the name as Text shows the choice that was saved.
            axisType = inputData.archAxisType;
            cBoxAxisType.Text = axisType.ToString();
            // Puts the saved deckSections back into the deck rows that txtDeckHoriCount just
            // rebuilt.
            dgvRefresh(deckSections, ref dgvDeckHoriSet);
            #endregion


            // Saved grid contents go in last, after every TextChanged handler above has finished
            // resizing the grids.
            dgvRefresh(inputData.dgv1, ref dgvLassoSet);
            dgvRefresh(inputData.dgv2, ref dgvColumnSet);
            dgvRefresh(inputData.dgv3, ref dgvColumnCrossBeam);
            dgvRefresh(inputData.dgv4, ref dgvLassoCoping);
            dgvRefresh(inputData.dgv5, ref dgvColumnCoping);



        }

        /// <summary>
        /// Refreshes every material and section choice from the shared dialog's current selection.
        /// Both lists are replaced, so indices held by the combo boxes refer to the new order from
        /// now on.
        /// </summary>
        public override  void cBoxItemsReLoad()
        {
            materialList = fmas.SelectedMaterials;
            sectionList = fmas.SelectedSections;
          
            // The three material and two section combos on the form itself carry no "..." item.
            // Their SelectedIndex maps one-to-one, e.g. index 0 → materialList[0].
            this.cboxArchMaterial.Items.Clear();
            this.cboxDeckMaterial.Items.Clear();
            this.cboxArchCrossBeamMaterial.Items.Clear();

            this.cboxArchSection1.Items.Clear();
            this.cboxArchCrossBeamSection.Items.Clear();

            // When the dialog returns null, these boxes are left cleared with no items.
            if (materialList != null)
            {
                foreach (Material m in materialList)
                {
                    this.cboxArchMaterial.Items.Add(m.GetID_Name());
                    this.cboxDeckMaterial.Items.Add(m.GetID_Name());
                    this.cboxArchCrossBeamMaterial.Items.Add(m.GetID_Name());
                }
            }
            if (sectionList != null)
            {
                foreach (Section s in sectionList)
                {
                    this.cboxArchSection1.Items.Add(s.GetID_Name());
                    this.cboxArchCrossBeamSection.Items.Add(s.GetID_Name());
                }
            }
          
            // Rebuilds the floating in-grid combos, which keep the "..." item in front.
            BindSection();
            BindMaterial();
           
        }

         #region 下方绑定区域
        /// <summary>
        /// Item k of each in-grid material combo corresponds to materialList[k - 1]. For example,
        /// three materials give four items, and picking item 2 selects materialList[1].
        /// </summary>
        private void BindMaterial()
        {
            // When materialList is null the items are not cleared, so the grid combos keep their
            // previous entries.
            if (materialList != null)
            {
                cboxLassoMaterial.Items.Clear();
                cboxLassoCopingMaterial.Items.Clear();
                cboxColumnCopingMaterial.Items.Clear();
                cboxColumnMaterial.Items.Clear();
                cboxColumnCrossBeamMaterial.Items.Clear();

                cboxLassoMaterial.Items.Add("...");
                cboxLassoCopingMaterial.Items.Add("...");
                cboxColumnCopingMaterial.Items.Add("...");
                cboxColumnMaterial.Items.Add("...");
                cboxColumnCrossBeamMaterial.Items.Add("...");

                foreach (Material tempMaterial in materialList)
                {
                    cboxLassoMaterial.Items.Add(tempMaterial.GetID_Name());
                    cboxLassoCopingMaterial.Items.Add(tempMaterial.GetID_Name());
                    cboxColumnCopingMaterial.Items.Add(tempMaterial.GetID_Name());
                    cboxColumnMaterial.Items.Add(tempMaterial.GetID_Name());
                    cboxColumnCrossBeamMaterial.Items.Add(tempMaterial.GetID_Name());
                }
            }
        }


        /// <summary>
        /// Same layout as BindMaterial for all six section combos, including cboxDeckSection: "..."
        /// first, then one entry per Section in sectionList order.
        /// </summary>
        private void BindSection()
        {
            if (sectionList != null)
            {
                cboxLassoSection.Items.Clear();
                cboxLassoCopingSection.Items.Clear();
                cboxColumnCopingSection.Items.Clear();
                cboxColumnSection.Items.Clear();
                cboxColumnCrossBeamSection.Items.Clear();
                cboxDeckSection.Items.Clear();

                cboxLassoSection.Items.Add("...");
                cboxLassoCopingSection.Items.Add("...");
                cboxColumnCopingSection.Items.Add("...");
                cboxColumnSection.Items.Add("...");
                cboxColumnCrossBeamSection.Items.Add("...");
                cboxDeckSection.Items.Add("...");

                foreach (Section tempSection in sectionList)
                {
                    cboxLassoSection.Items.Add(tempSection.GetID_Name());
                    cboxLassoCopingSection.Items.Add(tempSection.GetID_Name());
                    cboxColumnCopingSection.Items.Add(tempSection.GetID_Name());
                    cboxColumnSection.Items.Add(tempSection.GetID_Name());
                    cboxColumnCrossBeamSection.Items.Add(tempSection.GetID_Name());
                    cboxDeckSection.Items.Add(tempSection.GetID_Name());
                }
            }
        }


        #endregion

        #region 点击事件区域

        //确定
        private void btnConfirm_Click(object sender, EventArgs e)
        {
            // Confirm and the allowClose flag come from BasicForm. The form closes only when
            // allowClose is true after BrModel.brm.QLJCDataLoad has run.
            Confirm();
            BrModel.brm.QLJCDataLoad();        
            if (allowClose) Close();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// InitializeComponent wires this handler to both btnMaterialSelect and
        /// btnCrossBeamMaterial.
        /// </summary>
        private void btnMaterialSelect_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("M");
        }
        /// <summary>
        /// Wired to both btnSectionSelect and btnCrossBeamSection. Either one opens the section tab
        /// of the shared dialog.
        /// </summary>
        private void btnSectionSelect_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("S");
        }


        #endregion

        #region 需要的函数
        /// <summary>
        /// Shows at most one floating combo: the material combo when the current column is
        /// materialCellPos, and the section combo when it is the next column. Both are hidden
        /// otherwise. For dgvLassoSet, materialCellPos is 3, so column 3 shows materials, column 4
        /// shows sections, and the other columns show neither.
        /// </summary>
        private void dgvCellEnter(DataGridView dgv, ComboBox cboxMaterial, ComboBox cboxSection, int materialCellPos)
        { 
            try
            {
                if (dgv.CurrentCell.ColumnIndex == materialCellPos)
                {
                    // With cutOverflow false the rectangle is the whole cell, even if it is partly
                    // scrolled out of view. The combo is sized to cover the cell exactly.
                    Rectangle rectangle = dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, false);
                    cboxMaterial.Left = rectangle.Left;
                    cboxMaterial.Top = rectangle.Top;
                    cboxMaterial.Width = rectangle.Width;
                    cboxMaterial.Height = rectangle.Height;
                    cboxMaterial.Visible = true;
                    // The other combo is hidden so that a combo left open in the neighbouring
                    // column does not stay on screen.
                    cboxSection.Visible = false;
                }

                else if(dgv.CurrentCell.ColumnIndex == materialCellPos + 1)
                {
                    Rectangle rectangle = dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, false);
                    cboxSection.Left = rectangle.Left;
                    cboxSection.Top = rectangle.Top;
                    cboxSection.Width = rectangle.Width;
                    cboxSection.Height = rectangle.Height;
                    cboxSection.Visible = true;

                    cboxMaterial.Visible = false;
                }
                else
                {
                    // Columns outside the material/section pair, such as 编号 or 段数, keep normal
                    // text editing.
                    cboxMaterial.Visible = false;
                    cboxSection.Visible = false;
                }
            }
            catch
            { }
        }

        //根据某一数据集刷新dgv
        private void dgvRefresh(DataGridView dgv , int rowCount ,string []str)
        {
            // Rebuilds the grid as rowCount numbered rows plus a summary row. For example,
            // rowCount 3 with str {"1","0"} gives rows "1,1,0", "2,1,0", "3,1,0" and "1～3,1,0".
            dgv.Rows.Clear();
            // An empty set leaves the grid with no rows and no summary row. The Rows.Count - 1
            // loops in the Get*Info methods then run zero times.
            if (rowCount == 0) return;
            // Slot 0 is kept free for the row number, and the caller's default values are shifted
            // one column to the right.
            string[] s = new string[str.Length + 1];
            for (int i = 1; i < s.Length; i++)
            {
                s[i] = str[i-1];
            }
            for (int i = 0; i < rowCount; i++)
            {
                int j = i + 1;
                // The same array is reused for every row. Rows.Add takes its values into the new
                // row's cells, so overwriting s[0] on the next pass leaves earlier rows unchanged.
                s[0] = j.ToString();
                dgv.Rows.Add(s);
            }
            // Rows.Count equals rowCount at this point because the grid was cleared first, so the
            // label reads "1～" plus the data-row count. The CellEndEdit and CellValueChanged
            // handlers treat this last row as the one whose edits spread to every row above it.
            s[0] = "1～" + dgv.Rows.Count.ToString();
            dgv.Rows.Add(s);
       
            
        }

   
        /// <summary>
        /// Reads every text box without the checks the TextChanged handlers apply. Empty or
        /// non-numeric text makes Convert throw, and the exception leaves this method part-way
        /// through.
        /// </summary>
        private void GetInfoFromTextControler()
        {
            startPosOfArch = Convert.ToSingle(txtArchStartPos.Text);
            startPosOfDeck = Convert.ToSingle(txtDeckStartPos.Text);

            // The lasso and column start positions are not typed in separately; they always take
            // the deck start at this moment.
            startPosOfLasso = startPosOfDeck;
            startPosOfColumn = startPosOfDeck;

            // The lists are replaced here without resizing the grids. The grids were sized by the
            // TextChanged handlers, which parse the same text.
            columnSet = OrganizeComponent.GetValueFromStr(txtColumnSet.Text);
            lassoSet = OrganizeComponent.GetValueFromStr(txtLassoSet.Text);
            archCrossBeamSet = OrganizeComponent.GetValueFromStr(txtArchCrossBeamSet.Text);

            archDistance = Convert.ToSingle(txtArchDistance.Text);

           
            archShiGao = Convert.ToSingle(txtShiGao.Text);  
            archSpan = Convert.ToSingle(txtArchSpan.Text);          
            archPieces = Convert.ToInt32(txtArchPieces.Text);

            disBetArchAndDeck = Convert.ToSingle(txtDisBetArchAndDeck.Text);
            deckLength = Convert.ToSingle(txtDeckLength.Text);

            deckMaxUL = Convert.ToSingle(txtDeckMaxUL.Text);
            archMaxUL =  Convert.ToSingle(txtArchMaxUL.Text);
            columnMaxUL = Convert.ToSingle(txtColumnMaxUL.Text);

            deckHoriCount = Convert.ToInt32(txtDeckHoriCount.Text);
            deckHoriDis = Convert.ToSingle(txtDeckHoriDis.Text);

           
        }


  

        /// <summary>
        /// Builds the model from the form. It reads all grids, validates everything through
        /// MidInputData, refreshes the fields, then asks MidArchBridge for deck, arch, columns,
        /// arch cross beams, column cross beams, GaiBeams, lassos and GangBis, appending them to
        /// basicElements in that order.
        /// </summary>
        protected override void GetUnitGroupList()
        {
            dgvLassoInfos = GetDgvLassoInfo();
            dgvColumnInfos = GetDgvColumnInfo();
            dgvColumnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
            dgvLassoCopingInfos = GetDgvLassoCopingInfo();
            dgvColumnCopingInfos = GetDgvColumnCopingInfo();

            // Collects the deck sections into the three fixed slots before they are handed to
            // MidInputData and GetDetailDeck.
            deckSections = GetDeckDgvSections();
            // MidInputData receives the raw texts as well as the parsed objects and the grids
            // themselves, so it can report problems in terms of what the user typed. The delete
            // counts come from the static frmMaterialAndSection.frmMS.
            inputData = new MidInputData(txtArchCrossBeamSet.Text, txtArchStartPos.Text, txtShiGao.Text, txtArchSpan.Text,
                 txtArchDistance.Text, txtDeckStartPos.Text, txtDeckLength.Text, txtDisBetArchAndDeck.Text, txtArchMaxUL.Text,
                 txtDeckMaxUL.Text, txtColumnMaxUL.Text, txtArchPieces.Text, txtColumnSet.Text, txtLassoSet.Text, txtDeckHoriCount.Text,
                 txtDeckHoriDis.Text, axisType, archSection1, deckSections, archCrossBeamSection, archMaterial, deckMaterial, 
                 archCrossBeamMaterial, dgvLassoInfos, dgvColumnInfos, dgvColumnCrossBeamInfos, dgvLassoCopingInfos,
                 dgvColumnCopingInfos, materialList, sectionList, frmMaterialAndSection.frmMS.sectionDeleteCount, frmMaterialAndSection.frmMS.materialDeleteCount,
                 this.dgvLassoSet, this.dgvColumnSet, this.dgvLassoCoping, this.dgvColumnCoping, this.dgvColumnCrossBeam);
            // A non-empty ErrorStr aborts here by throwing its text, before any element is added
            // to basicElements.
            if (inputData.ErrorStr != "") throw new Exception(inputData.ErrorStr);
            
            // Reparsed after validation so that every numeric field matches the text MidInputData
            // has just accepted.
            GetInfoFromTextControler();
            // The two coping lists are given at construction. The later calls on mab therefore do
            // not take them again.
            MidArchBridge mab = new MidArchBridge(dgvLassoCopingInfos,dgvColumnCopingInfos);
       
            // The deck is built at height archShiGao - disBetArchAndDeck (3 with the defaults 10
            // and 7). It receives both spacing lists along with the horizontal count, spacing and
            // the three-slot section list.
            this.basicElements.Add(mab.GetDetailDeck(archShiGao-disBetArchAndDeck, startPosOfDeck, deckLength, lassoSet, columnSet,deckHoriCount,deckHoriDis, deckMaxUL, deckMaterial, deckSections));
            // The arch is built with 0 as its first argument, together with the start, span, the
            // value from txtShiGao, pieces, spacing, axis type and arch cross-beam layout.
            this.basicElements.Add(mab.GetDetailOneArch(0, startPosOfArch, archSpan, archShiGao, archPieces, archDistance, axisType, archCrossBeamSet, archMaxUL, archMaterial, archCrossBeamMaterial, archSection1));
            List<List<float>> tempSets = new List<List<float>>();
            List<Material> tempMaterials = new List<Material>();

            // Row i of dgvColumnCrossBeam becomes entry i of both tempSets and tempMaterials.
            // GetDetailColumns can therefore pair a column's cross-beam offsets with that row's
            // material by index.
            foreach (DgvColumnCrossBeamInfo info in dgvColumnCrossBeamInfos)
            {
                tempSets.Add(OrganizeComponent.GetValueFromStr(info.arrangeStr));
                tempMaterials.Add(info.Material);
            }

            List<DetailOneColumn> detailColumns = mab.GetDetailColumns(this.dgvColumnInfos, tempSets, tempMaterials, columnMaxUL);

            foreach (DetailOneColumn column in detailColumns)
            {
                this.basicElements.Add(column);
            }

            // The overload taking a single Section produces the beams between arches.
            List<DetailOneCrossBeam> detailCrossBeams = mab.GetDetailCrossBeams(archCrossBeamSection);
           
            foreach (DetailOneCrossBeam crossBeam in detailCrossBeams )
            {
                basicElements.Add(crossBeam);
            }

            // The overload taking the grid rows produces the beams between columns. The variable
            // is reused because the first batch has already been copied into basicElements.
            detailCrossBeams = mab.GetDetailCrossBeams(dgvColumnCrossBeamInfos);
            foreach (DetailOneCrossBeam crossBeam in detailCrossBeams)
            {
                basicElements.Add(crossBeam);
            }

            // The call fills mab.DetailGaiBeams, which the loop then copies across. The same
            // call-then-read pattern follows for DetailLassos and DetailGangBis.
            mab.GetDetailGaiBeams();
            for (int i = 0; i < mab.DetailGaiBeams.Count; i++)
            {
                this.basicElements.Add(mab.DetailGaiBeams[i]);
            }

            mab.GetDetailLassos(this.dgvLassoInfos);
            for (int i = 0; i < mab.DetailLassos.Count; i++)
            {
                this.basicElements.Add(mab.DetailLassos[i]);
            }

            mab.GetDetailGangBi();
            for (int i = 0; i < mab.DetailGangBis.Count; i++)
            {
                basicElements.Add(mab.DetailGangBis[i]);
            }


        }
    
        #region 拱轴类型
        /// <summary>
        /// Maps the selected item text to AxisType. Text matching none of the three items leaves
        /// axisType as it was.
        /// </summary>
        private void cBoxAxisType_SelectedValueChanged(object sender, System.EventArgs e)
        {
            // SelectedIndex is -1 while the list is being cleared or has no selection.
            // SelectedItem would be null then.
            if (cBoxAxisType.SelectedIndex == -1) return;
            if (cBoxAxisType.SelectedItem.ToString() == "圆弧线")
            {
                axisType = AxisType.圆弧线;
            }
            else if (cBoxAxisType.SelectedItem.ToString() == "二次抛物线")
            {
                axisType = AxisType.二次抛物线;
            }
            else if (cBoxAxisType.SelectedItem.ToString() == "悬链线")
            {
                axisType = AxisType.悬链线;
            }
            // Only pBoxArch is repainted. The other previews pick up the new axisType the next
            // time they paint.
            pBoxArch.Invalidate();
        }

        #endregion

        #region 拱圈相关
        /// <summary>
        /// This combo has no "..." item, so the index is used as-is. Index 1 → materialList[1].
        /// </summary>
        private void cboxArchMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            if(cboxArchMaterial.SelectedIndex == -1)
            return;
            archMaterial = materialList[cboxArchMaterial.SelectedIndex];

        }

        /// <summary>
        /// Direct index into sectionList, for the same reason as the arch material combo.
        /// </summary>
        private void cboxArchSection1_SelectedValueChanged(object sender, EventArgs e)
        {
            if (cboxArchSection1.SelectedIndex == -1)
            return;
            archSection1 = sectionList[cboxArchSection1.SelectedIndex];

        }



        #endregion

        #region 吊杆相关

        /// <summary>
        /// The floating combos are positioned from a cell rectangle taken at CellEnter. Scrolling,
        /// resizing a column or leaving the grid would leave them over the wrong spot, so they are
        /// hidden.
        /// </summary>
        private void dgvLassoSet_Scroll(object sender, ScrollEventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        private void dgvLassoSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        private void dgvLassoSet_Leave(object sender, EventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        /// <summary>
        /// In dgvLassoSet, column 3 (材料) takes the material combo and column 4 (截面) the section
        /// combo.
        /// </summary>
        private void dgvLassoSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            dgvCellEnter(dgvLassoSet, cboxLassoMaterial, cboxLassoSection, 3);
        }

        /// <summary>
        /// When the summary row has been edited and passed validation, its value and (empty) error
        /// text are copied into every data row. For example, typing 8 in 间距 on the "1～5" row sets
        /// 间距 to 8 in rows 1–5. Typed values spread this way; combo picks spread through
        /// CellValueChanged.
        /// </summary>
        private void dgvLassoSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvLassoSet.Rows.Count - 1 &&
                dgvLassoSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvLassoSet.Rows.Count - 1; i++)
                {
                    dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Value = dgvLassoSet.CurrentCell.Value;               
                    dgvLassoSet.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvLassoSet.CurrentCell.ErrorText;
                }
            }
        }

        /// <summary>
        /// Validates the edited cell. On failure it sets ErrorText and returns before anything is
        /// copied down. Material and section picks (columns 3 and 4) are not checked against a
        /// pattern.
        /// </summary>
        private void dgvLassoSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvLassoSet.CurrentCell != null
                && dgvLassoSet.CurrentCell.Value != null)
            {
                // 段数 must be a positive integer without leading zeros: "3" and "12" pass, while
                // "0", "03" and "-1" fail.
                if (e.ColumnIndex == 1)
                {
                    if (!RegularJudge.IsValidString(dgvLassoSet.CurrentCell.Value.ToString(),
                    @"^[1-9][0-9]*[0-9]*$"))
                    {
                        dgvLassoSet.CurrentCell.ErrorText = "必须为正整数";
                        return;
                    }
                }

                else if (e.ColumnIndex == 2)
                {
                    // 间距 must be a non-negative decimal written with digits on both sides of any
                    // point: "7" and "7.5" pass, while "-1" and ".5" fail.
                    if (!RegularJudge.IsValidString(dgvLassoSet.CurrentCell.Value.ToString(),
                        @"^((\d+)|(\d+\.\d+))$"))
                    {
                        dgvLassoSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                // Clearing ErrorText here also lets CellEndEdit copy this value down, because it
                // checks for an empty error.
                dgvLassoSet.CurrentCell.ErrorText = "";

                // Only cells carrying a Tag are copied down here, which means material and section
                // picks made through the floating combos. Typed numbers have no Tag and are copied
                // by CellEndEdit instead.
                if (e.RowIndex == dgvLassoSet.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvLassoSet.Rows.Count - 1; i++)
                    {

                        if (dgvLassoSet.CurrentCell.Tag != null)
                        {
                            dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Value =
                            dgvLassoSet.CurrentCell.Value;
                            dgvLassoSet.Rows[i].Cells[e.ColumnIndex].Tag =
                            dgvLassoSet.CurrentCell.Tag;
                        }

                    }
                }

            }
        }

        /// <summary>
        /// Choosing "..." opens the material tab and writes nothing into the cell. Any other choice
        /// stores the Material in the cell's Tag and its text in Value. Setting Value raises
        /// CellValueChanged, which spreads a pick made on the summary row to all rows.
        /// </summary>
        private void cboxLassoMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxLassoMaterial.SelectedIndex == -1)return;

            if (cboxLassoMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
                return;
            }
            // Index offset by one for the "..." item: SelectedIndex 2 → materialList[1].
            dgvLassoSet.CurrentCell.Tag = materialList[cboxLassoMaterial.SelectedIndex -1];
            dgvLassoSet.CurrentCell.Value = cboxLassoMaterial.SelectedItem.ToString();
        }

        private void cboxLassoSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxLassoSection.SelectedIndex == -1) return;

            if (cboxLassoSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
                return;
            }
            // Same offset as the material combo. SelectedIndex 1 → sectionList[0].
            dgvLassoSet.CurrentCell.Tag = sectionList[cboxLassoSection.SelectedIndex -1];
            dgvLassoSet.CurrentCell.Value = cboxLassoSection.SelectedItem.ToString();
        }


        /// <summary>
        /// Reads every row except the trailing summary row. Empty 段数 or 间距 cells leave those
        /// members as DgvLassoInfo initialises them. Material and Section come straight from the
        /// cell Tags, so an untouched cell gives null.
        /// </summary>
        private List<DgvLassoInfo> GetDgvLassoInfo()
        {
            List<DgvLassoInfo> infos = new List<DgvLassoInfo>();
            for (int i = 0; i < dgvLassoSet.Rows.Count - 1; i++)
            {
                DgvLassoInfo info = new DgvLassoInfo();
                // The 编号 cell holds the 1-based row number written by dgvRefresh.
                info.ID = Convert.ToInt32(dgvLassoSet.Rows[i].Cells[0].Value);
                if (dgvLassoSet.Rows[i].Cells[1].Value != null)
                {
                    info.HorizontalCount = Convert.ToInt32(dgvLassoSet.Rows[i].Cells[1].Value);
                }
                if (dgvLassoSet.Rows[i].Cells[2].Value != null)
                {
                    info.HorizontalDis = Convert.ToSingle(dgvLassoSet.Rows[i].Cells[2].Value);
                }
                info.Material = (Material)dgvLassoSet.Rows[i].Cells[3].Tag;
                info.Section = (Section)dgvLassoSet.Rows[i].Cells[4].Tag;
                infos.Add(info);
            }
            return infos;
        }

        #endregion

        #region 立柱相关
        /// <summary>
        /// Hides the floating combos because their stored position no longer matches a cell once
        /// the grid scrolls.
        /// </summary>
        private void dgvColumnSet_Scroll(object sender, ScrollEventArgs e)
        {
            cboxColumnMaterial.Visible = false;
            cboxColumnSection.Visible = false;
        }


        private void dgvColumnSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxColumnMaterial.Visible = false;
            cboxColumnSection.Visible = false;
        }

        private void dgvColumnSet_Leave(object sender, EventArgs e)
        {
            cboxColumnMaterial.Visible = false;
            cboxColumnSection.Visible = false;
        }

        /// <summary>
        /// Same "..." and offset handling as the lasso material combo, writing into the current
        /// dgvColumnSet cell.
        /// </summary>
        private void cboxColumnMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnMaterial.SelectedIndex == -1) return;

            if (cboxColumnMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
                return;
            }
           
            dgvColumnSet.CurrentCell.Tag = materialList[cboxColumnMaterial.SelectedIndex - 1];
            dgvColumnSet.CurrentCell.Value = cboxColumnMaterial.SelectedItem.ToString();
        }

        private void cboxColumnSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnSection.SelectedIndex == -1) return;

            if (cboxColumnSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
                return;
            }

            // SelectedIndex - 1 skips the "..." item. The Section object goes into the cell Tag,
            // where GetDgvColumnInfo reads it.
            dgvColumnSet.CurrentCell.Tag = sectionList[cboxColumnSection.SelectedIndex - 1];
            dgvColumnSet.CurrentCell.Value = cboxColumnSection.SelectedItem.ToString();
        }


        /// <summary>
        /// Copies a validated summary-row edit into every data row above it, the same way
        /// dgvLassoSet_CellEndEdit does.
        /// </summary>
        private void dgvColumnSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvColumnSet.Rows.Count - 1 &&
                dgvColumnSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
                {
                    dgvColumnSet.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnSet.CurrentCell.Value;      
                    dgvColumnSet.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvColumnSet.CurrentCell.ErrorText;
                }
            }
        }


        /// <summary>
        /// Maps the six grid columns to DgvColumnInfo: 编号, 段数, 间距, 柱底桥面距, then material and section
        /// from the Tags. The summary row is skipped, and empty cells leave their members at
        /// default.
        /// </summary>
        private List<DgvColumnInfo> GetDgvColumnInfo()
        {
            List<DgvColumnInfo> infos = new List<DgvColumnInfo>();
            for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
            {
                DgvColumnInfo info = new DgvColumnInfo();
                info.ID = Convert.ToInt32(dgvColumnSet.Rows[i].Cells[0].Value);

                if (dgvColumnSet.Rows[i].Cells[1].Value != null)
                {
                    info.HorizontalCount = Convert.ToInt32(dgvColumnSet.Rows[i].Cells[1].Value);
                }
                if (dgvColumnSet.Rows[i].Cells[2].Value != null)
                {
                    info.HorizontalDis = Convert.ToSingle(dgvColumnSet.Rows[i].Cells[2].Value);
                }
                if (dgvColumnSet.Rows[i].Cells[3].Value != null)
                {
                    info.DisToDeck = Convert.ToSingle(dgvColumnSet.Rows[i].Cells[3].Value);
                }
                if (dgvColumnSet.Rows[i].Cells[4].Tag != null)
                {
                    info.Material = (Material)dgvColumnSet.Rows[i].Cells[4].Tag;
                }
                if (dgvColumnSet.Rows[i].Cells[5].Tag != null)
                {
                    info.Section = (Section)dgvColumnSet.Rows[i].Cells[5].Tag;
                }
                infos.Add(info);
            }
            return infos;
        }

         /// <summary>
         /// In dgvColumnSet, material is column 4 and section is column 5, because 柱底桥面距 sits in
         /// column 3.
         /// </summary>
         private void dgvColumnSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            dgvCellEnter(dgvColumnSet, cboxColumnMaterial, cboxColumnSection, 4);
        }


          /// <summary>
          /// Same flow as the lasso grid, with one more numeric column. 段数 takes positive integers;
          /// 间距 and 柱底桥面距 take non-negative decimals such as "0" or "2.5".
          /// </summary>
          private void dgvColumnSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvColumnSet.CurrentCell != null
                && dgvColumnSet.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    if (!RegularJudge.IsValidString(dgvColumnSet.CurrentCell.Value.ToString(),
                    @"^[1-9][0-9]*[0-9]*$"))
                    {
                        dgvColumnSet.CurrentCell.ErrorText = "必须为正整数";
                        return;
                    }
                }
                else if (e.ColumnIndex == 2)
                {
                    if (!RegularJudge.IsValidString(dgvColumnSet.CurrentCell.Value.ToString(),
                        @"^((\d+)|(\d+\.\d+))$"))
                    {
                        dgvColumnSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                else if (e.ColumnIndex == 3)
                {
                    if (!RegularJudge.IsValidString(dgvColumnSet.CurrentCell.Value.ToString(),
                        @"^((\d+)|(\d+\.\d+))$"))
                    {
                        dgvColumnSet.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }
                dgvColumnSet.CurrentCell.ErrorText = "";

                // Tag-bearing cells on the summary row (combo picks) are copied to every data row,
                // including their Tag.
                if (e.RowIndex == dgvColumnSet.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
                    {

                        if (dgvColumnSet.CurrentCell.Tag != null)
                        {
                            dgvColumnSet.Rows[i].Cells[e.ColumnIndex].Value =
                            dgvColumnSet.CurrentCell.Value;
                            dgvColumnSet.Rows[i].Cells[e.ColumnIndex].Tag =
                            dgvColumnSet.CurrentCell.Tag;
                        }

                    }

                }
            }
        }

        #endregion

        #region 桥面系相关
        /// <summary>
        /// Direct index, because cboxDeckMaterial has no "..." item.
        /// </summary>
        private void cboxDeckMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            if (cboxDeckMaterial.SelectedIndex == -1) return;
            
               deckMaterial = materialList[cboxDeckMaterial.SelectedIndex];
            
        }

        private void btnDeckMaterial_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("M");
        }

        private void cboxDeckSection_SelectedValueChanged(object sender, EventArgs e)
        {
           
        }

        /// <summary>
        /// Stores the picked Section in the Tag of the current deck row. GetDeckDgvSections later
        /// reads only those Tags, not the displayed text.
        /// </summary>
        private void cboxDeckSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxDeckSection.SelectedIndex == -1) return;

            if (cboxDeckSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
                return;
            }
            dgvDeckHoriSet.CurrentCell.Tag = sectionList[cboxDeckSection.SelectedIndex - 1];
               dgvDeckHoriSet.CurrentCell.Value = cboxDeckSection.SelectedItem.ToString();
        }
        /// <summary>
        /// Always returns three slots in row order. With deckHoriCount 1 only slot 0 is filled
        /// (中梁截面). With 2, slots 0 and 1 hold the right and left beams. With 3 or more, slots 0–2
        /// hold right, middle and left. Unfilled slots stay null.
        /// </summary>
        private List<Section> GetDeckDgvSections()
        {
            List<Section> sections = new List<Section>();
            sections.Add(null);
            sections.Add(null);
            sections.Add(null);
            for (int i = 0; i < dgvDeckHoriSet.Rows.Count; i++)
            {
                sections[i] = (Section)(dgvDeckHoriSet.Rows[i].Cells[1].Tag);
            }
            return sections;
        }

      
        /// <summary>
        /// Only column 1 (截面) is editable through the combo; the 位置 column stays read-only text.
        /// </summary>
        private void dgvDeckHoriSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvDeckHoriSet.CurrentCell.ColumnIndex == 1)
            {
                Rectangle rectangle = dgvDeckHoriSet.GetCellDisplayRectangle(dgvDeckHoriSet.CurrentCell.ColumnIndex, dgvDeckHoriSet.CurrentCell.RowIndex, false);
                cboxDeckSection.Left = rectangle.Left;
                cboxDeckSection.Top = rectangle.Top;
                cboxDeckSection.Width = rectangle.Width;
                cboxDeckSection.Height = rectangle.Height;
                cboxDeckSection.Visible = true;
            }

            else
            {
                cboxDeckSection.Visible = false;
            }
        }

        private void dgvDeckHoriSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxDeckSection.Visible = false;
        }

        private void dgvDeckHoriSet_Scroll(object sender, ScrollEventArgs e)
        {
            cboxDeckSection.Visible = false;
        }

        private void dgvDeckHoriSet_Leave(object sender, EventArgs e)
        {
            cboxDeckSection.Visible = false;
        }
        /// <summary>
        /// Accepts signed decimals such as "-12.5". Invalid text keeps the last valid
        /// startPosOfDeck, and the preview is repainted either way.
        /// </summary>
        private void txtDeckStartPos_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtDeckStartPos.Text,
                @"^(-?\d+)(\.\d+)?$"))
                this.startPosOfDeck = Convert.ToSingle(txtDeckStartPos.Text);
            pictureBox5.Invalidate();
        }

        /// <summary>
        /// Only positive numbers are accepted: "45" and "0.5" pass, while "0", "0.00" and "045"
        /// fail. pictureBox5 repaints either way.
        /// </summary>
        private void txtDeckLength_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtDeckLength.Text,
              @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                this.deckLength = Convert.ToSingle(txtDeckLength.Text);
            pictureBox5.Invalidate();
        }

        /// <summary>
        /// A valid positive integer rebuilds the deck rows. 1 gives 中梁截面; 2 gives 右边梁截面 and 左边梁截面;
        /// anything larger (e.g. 5) gives right, middle and left. Rebuilding drops any sections
        /// already picked. Invalid text leaves both rows and count unchanged.
        /// </summary>
        private void txtDeckHoriCount_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtDeckHoriCount.Text,
              @"^[1-9][0-9]*[0-9]*$"))
            {
                this.deckHoriCount = Convert.ToInt32(txtDeckHoriCount.Text);
                dgvDeckHoriSet.Rows.Clear();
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





        #region 人字立柱横系梁相关



        /// <summary>
        /// Same hiding rule as the other grids, applied to the cross-beam grid's two combos.
        /// </summary>
        private void dgvColumnCrossBeam_Scroll(object sender, ScrollEventArgs e)
        {
            cboxColumnCrossBeamMaterial.Visible = false;
            cboxColumnCrossBeamSection.Visible = false;
        }

        private void dgvColumnCrossBeam_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxColumnCrossBeamMaterial.Visible = false;
            cboxColumnCrossBeamSection.Visible = false;
        }

        private void dgvColumnCrossBeam_Leave(object sender, EventArgs e)
        {
            cboxColumnCrossBeamMaterial.Visible = false;
            cboxColumnCrossBeamSection.Visible = false;
        }

        /// <summary>
        /// Besides value and error text, this grid also copies a Tag from the summary row, so a
        /// material or section already picked there spreads as well.
        /// </summary>
        private void dgvColumnCrossBeam_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvColumnCrossBeam.Rows.Count - 1 &&
                dgvColumnCrossBeam.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvColumnCrossBeam.Rows.Count - 1; i++)
                {
                    dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnCrossBeam.CurrentCell.Value; ;
                    dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvColumnCrossBeam.CurrentCell.ErrorText;
                    if (dgvColumnCrossBeam.CurrentCell.Tag != null)
                    {
                        dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Tag =
                        dgvColumnCrossBeam.CurrentCell.Tag;
                    }
                }
            }
            
        }

        /// <summary>
        /// Material is column 2 and section is column 3 in dgvColumnCrossBeam.
        /// </summary>
        private void dgvColumnCrossBeam_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            dgvCellEnter(dgvColumnCrossBeam, cboxColumnCrossBeamMaterial, cboxColumnCrossBeamSection,2);
        }

        /// <summary>
        /// The arrangement column is checked by parsing it with OrganizeComponent.GetValueFromStr.
        /// Any exception's message becomes the cell's error text, and the method returns before
        /// copying or repainting.
        /// </summary>
        private void dgvColumnCrossBeam_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvColumnCrossBeam.CurrentCell != null
                && dgvColumnCrossBeam.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    try
                    {
                        OrganizeComponent.GetValueFromStr(dgvColumnCrossBeam.CurrentCell.Value.ToString());
                    }
                    catch (Exception ex)
                    {
                        dgvColumnCrossBeam.CurrentCell.ErrorText = ex.Message;
                        return;
                    }
                }

                
                dgvColumnCrossBeam.CurrentCell.ErrorText = "";

                // On the summary row the value is always copied down, and the Tag only when one is
                // present.
                if (e.RowIndex == dgvColumnCrossBeam.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvColumnCrossBeam.Rows.Count - 1; i++)
                    {
                        dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnCrossBeam.CurrentCell.Value;
                        if (dgvColumnCrossBeam.CurrentCell.Tag != null)
                        {
                            dgvColumnCrossBeam.Rows[i].Cells[e.ColumnIndex].Tag =
                            dgvColumnCrossBeam.CurrentCell.Tag;
                        }
                    }

                }


                List<DgvColumnCrossBeamInfo> infos = GetDgvColumnCrossBeamInfo();

                foreach (DgvColumnCrossBeamInfo info in infos)
                {
                    List<float> sets = PreviewSets(info.arrangeStr);
                }

                // Repaints the cross-beam preview so the new arrangement shows as vertical markers
                // under each column.
                pictureBox3.Invalidate();
            }
        }



        /// <summary>
        /// With no rows in the grid, returns columnSet.Count - 1 blank infos; for example 4 columns
        /// give 3. With rows, it reads every data row, skipping the summary row, and leaves unset
        /// members at default.
        /// </summary>
        private List<DgvColumnCrossBeamInfo> GetDgvColumnCrossBeamInfo()
        {
            List<DgvColumnCrossBeamInfo> infos = new List<DgvColumnCrossBeamInfo>();
            if (dgvColumnCrossBeam.Rows.Count == 0)
            {
                for (int i = 0; i < columnSet.Count-1; i++)
                {
                    infos.Add(new DgvColumnCrossBeamInfo());
                }
                return infos;
            }
            for (int i = 0; i < dgvColumnCrossBeam.Rows.Count - 1; i++)
            {
                DgvColumnCrossBeamInfo info = new DgvColumnCrossBeamInfo();
                info.ID = Convert.ToInt32(dgvColumnCrossBeam.Rows[i].Cells[0].Value);
                if (dgvColumnCrossBeam.Rows[i].Cells[1].Value != null)
                {
                    string arrangeStr = dgvColumnCrossBeam.Rows[i].Cells[1].Value.ToString();
                    info.arrangeStr = arrangeStr;
                }
                if (dgvColumnCrossBeam.Rows[i].Cells[2].Tag != null)
                {
                    info.Material = (Material)dgvColumnCrossBeam.Rows[i].Cells[2].Tag;
                }
                if (dgvColumnCrossBeam.Rows[i].Cells[3].Tag != null)
                {
                    info.Section = (Section)dgvColumnCrossBeam.Rows[i].Cells[3].Tag;
                }
                infos.Add(info);
            }
            return infos;
        }

        #endregion

        #region 拱间横系梁相关

        /// <summary>
        /// Same "..." and offset rule, writing into the current dgvColumnCrossBeam cell.
        /// </summary>
        private void cboxColumnCrossBeamMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnCrossBeamMaterial.SelectedIndex == -1) return;

            if (cboxColumnCrossBeamMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
                return;
            }

            dgvColumnCrossBeam.CurrentCell.Tag = materialList[cboxColumnCrossBeamMaterial.SelectedIndex - 1];
            dgvColumnCrossBeam.CurrentCell.Value = cboxColumnCrossBeamMaterial.SelectedItem.ToString();
        }

        /// <summary>
        /// SelectedIndex - 1 skips "..."; the Section goes into the cell Tag that
        /// GetDgvColumnCrossBeamInfo reads.
        /// </summary>
        private void cboxColumnCrossBeamSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnCrossBeamSection.SelectedIndex == -1) return;

            if (cboxColumnCrossBeamSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
                return;
            }

            dgvColumnCrossBeam.CurrentCell.Tag = sectionList[cboxColumnCrossBeamSection.SelectedIndex - 1];
            dgvColumnCrossBeam.CurrentCell.Value = cboxColumnCrossBeamSection.SelectedItem.ToString();
        }


        /// <summary>
        /// A top-level combo without "..." indexes materialList directly.
        /// </summary>
        private void cboxArchCrossBeamMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            if (cboxArchCrossBeamMaterial.SelectedIndex == -1) return;

            archCrossBeamMaterial = materialList[cboxArchCrossBeamMaterial.SelectedIndex];

        }

        /// <summary>
        /// Direct index into sectionList.
        /// </summary>
        private void cboxArchCrossBeamSection_SelectedValueChanged(object sender, EventArgs e)
        {
            if (cboxArchCrossBeamSection.SelectedIndex == -1) return;

            archCrossBeamSection = sectionList[cboxArchCrossBeamSection.SelectedIndex];
        }


        #endregion

        #region 拱间盖梁相关

        /// <summary>
        /// Writes the picked material into the current dgvLassoCoping cell. "..." opens the dialog
        /// and leaves the cell unchanged.
        /// </summary>
        private void cboxLassoCopingMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxLassoCopingMaterial.SelectedIndex == -1) return;

            if (cboxLassoCopingMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
                return;
            }

            dgvLassoCoping.CurrentCell.Tag = materialList[cboxLassoCopingMaterial.SelectedIndex - 1];
            dgvLassoCoping.CurrentCell.Value = cboxLassoCopingMaterial.SelectedItem.ToString();
        }

        /// <summary>
        /// Section counterpart of the lasso coping material combo, with the same offset of one.
        /// </summary>
        private void cboxLassoCopingSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxLassoCopingSection.SelectedIndex == -1) return;

            if (cboxLassoCopingSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
                return;
            }

            dgvLassoCoping.CurrentCell.Tag = sectionList[cboxLassoCopingSection.SelectedIndex - 1];
            dgvLassoCoping.CurrentCell.Value = cboxLassoCopingSection.SelectedItem.ToString();
        }
        /// <summary>
        /// 宽度 (column 1) must be greater than zero, e.g. "1.2" passes and "0" fails. The previews
        /// rely on a zero width to leave a coping out, so that value cannot be entered through this
        /// cell.
        /// </summary>
        private void dgvLassoCoping_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvLassoCoping.CurrentCell != null
                && dgvLassoCoping.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    if (!RegularJudge.IsValidString(dgvLassoCoping.CurrentCell.Value.ToString(),
                        @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                    {
                        dgvLassoCoping.CurrentCell.ErrorText = "必须为大于零的数字";
                        return;
                    }
                }
               
                dgvLassoCoping.CurrentCell.ErrorText = "";

                if (e.RowIndex == dgvLassoCoping.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvLassoCoping.Rows.Count - 1; i++)
                    {

                        if (dgvLassoCoping.CurrentCell.Tag != null)
                        {
                            dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].Value =
                            dgvLassoCoping.CurrentCell.Value;
                            dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].Tag =
                            dgvLassoCoping.CurrentCell.Tag;
                        }

                    }
                }
            }
        }
        /// <summary>
        /// Copies a validated summary-row value into every data row of dgvLassoCoping.
        /// </summary>
        private void dgvLassoCoping_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvLassoCoping.Rows.Count - 1 &&
                dgvLassoCoping.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvLassoCoping.Rows.Count - 1; i++)
                {
                    dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].Value = dgvLassoCoping.CurrentCell.Value;
                    dgvLassoCoping.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvLassoCoping.CurrentCell.ErrorText;
                }
            }
        }
        /// <summary>
        /// Material is column 2 and section is column 3 in the coping grids.
        /// </summary>
        private void dgvLassoCoping_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            dgvCellEnter(dgvLassoCoping, cboxLassoCopingMaterial,cboxLassoCopingSection, 2);
        }

        private void dgvLassoCoping_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxLassoCopingMaterial.Visible = false;
            cboxLassoCopingSection.Visible = false;
        }

        private void dgvLassoCoping_Scroll(object sender, ScrollEventArgs e)
        {
            cboxLassoCopingMaterial.Visible = false;
            cboxLassoCopingSection.Visible = false;
        }

        private void dgvLassoCoping_Leave(object sender, EventArgs e)
        {
            cboxLassoCopingMaterial.Visible = false;
            cboxLassoCopingSection.Visible = false;
        }



        /// <summary>
        /// Column 1 becomes length. A coping whose length stays 0 is not drawn by the previews. The
        /// summary row is skipped.
        /// </summary>
        private List<DgvCopingInfo> GetDgvLassoCopingInfo()
        {
            List<DgvCopingInfo> infos = new List<DgvCopingInfo>();
            for (int i = 0; i < dgvLassoCoping.Rows.Count - 1; i++)
            {
                DgvCopingInfo info = new DgvCopingInfo();
                info.ID = Convert.ToInt32(dgvLassoCoping.Rows[i].Cells[0].Value);
                if (dgvLassoCoping.Rows[i].Cells[1].Value != null)
                {
                    info.length = Convert.ToSingle(dgvLassoCoping.Rows[i].Cells[1].Value);
                }
                if (dgvLassoCoping.Rows[i].Cells[2].Tag != null)
                {
                    info.Material = (Material)dgvLassoCoping.Rows[i].Cells[2].Tag;
                }
                if (dgvLassoCoping.Rows[i].Cells[3].Tag != null)
                {
                    info.Section = (Section)dgvLassoCoping.Rows[i].Cells[3].Tag;
                }
                infos.Add(info);
            }
            return infos;
        }

        #endregion

        #region 立柱盖梁相关

        /// <summary>
        /// Same handling as the lasso coping material combo, for dgvColumnCoping.
        /// </summary>
        private void cboxColumnCopingMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnCopingMaterial.SelectedIndex == -1) return;

            if (cboxColumnCopingMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
                return;
            }

            dgvColumnCoping.CurrentCell.Tag = materialList[cboxColumnCopingMaterial.SelectedIndex - 1];
            dgvColumnCoping.CurrentCell.Value = cboxColumnCopingMaterial.SelectedItem.ToString();
        }

        /// <summary>
        /// Offset of one for "..."; the Section object goes into the cell Tag.
        /// </summary>
        private void cboxColumnCopingSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboxColumnCopingSection.SelectedIndex == -1) return;

            if (cboxColumnCopingSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
                return;
            }

            dgvColumnCoping.CurrentCell.Tag = sectionList[cboxColumnCopingSection.SelectedIndex - 1];
            dgvColumnCoping.CurrentCell.Value = cboxColumnCopingSection.SelectedItem.ToString();
        }


        /// <summary>
        /// Hides the column coping combos when their cell position goes stale.
        /// </summary>
        private void dgvColumnCoping_Scroll(object sender, ScrollEventArgs e)
        {
            cboxColumnCopingMaterial.Visible = false;
            cboxColumnCopingSection.Visible = false;
        }

        private void dgvColumnCoping_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxColumnCopingMaterial.Visible = false;
            cboxColumnCopingSection.Visible = false;
        }

        private void dgvColumnCoping_Leave(object sender, EventArgs e)
        {
            cboxColumnCopingMaterial.Visible = false;
            cboxColumnCopingSection.Visible = false;
        }
        /// <summary>
        /// Same width rule as the lasso coping grid: only numbers greater than zero.
        /// </summary>
        private void dgvColumnCoping_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dgvColumnCoping.CurrentCell != null
                && dgvColumnCoping.CurrentCell.Value != null)
            {
                if (e.ColumnIndex == 1)
                {
                    if (!RegularJudge.IsValidString(dgvColumnCoping.CurrentCell.Value.ToString(),
                        @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                    {
                        dgvColumnCoping.CurrentCell.ErrorText = "必须为大于零的数字";
                        return;
                    }
                }
                
                dgvColumnCoping.CurrentCell.ErrorText = "";

                if (e.RowIndex == dgvColumnCoping.Rows.Count - 1)
                {
                    for (int i = 0; i < dgvColumnCoping.Rows.Count - 1; i++)
                    {

                        if (dgvColumnCoping.CurrentCell.Tag != null)
                        {
                            dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].Value =
                            dgvColumnCoping.CurrentCell.Value;
                            dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].Tag =
                            dgvColumnCoping.CurrentCell.Tag;
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Copies a validated summary-row value into every data row of dgvColumnCoping.
        /// </summary>
        private void dgvColumnCoping_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == dgvColumnCoping.Rows.Count - 1 &&
                dgvColumnCoping.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < dgvColumnCoping.Rows.Count - 1; i++)
                {
                    dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].Value = dgvColumnCoping.CurrentCell.Value;
                    dgvColumnCoping.Rows[i].Cells[e.ColumnIndex].ErrorText = dgvColumnCoping.CurrentCell.ErrorText;
                }
            }
        }

        /// <summary>
        /// Shows the material combo over column 2 and the section combo over column 3.
        /// </summary>
        private void dgvColumnCoping_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            dgvCellEnter(dgvColumnCoping, cboxColumnCopingMaterial, cboxColumnCopingSection, 2);
        }


        /// <summary>
        /// Same mapping as GetDgvLassoCopingInfo, read from dgvColumnCoping.
        /// </summary>
        private List<DgvCopingInfo> GetDgvColumnCopingInfo()
        {
            List<DgvCopingInfo> infos = new List<DgvCopingInfo>();
            for (int i = 0; i < dgvColumnCoping.Rows.Count - 1; i++)
            {
                DgvCopingInfo info = new DgvCopingInfo();
                info.ID = Convert.ToInt32(dgvColumnCoping.Rows[i].Cells[0].Value);
                if (dgvColumnCoping.Rows[i].Cells[1].Value != null)
                {
                    info.length = Convert.ToSingle(dgvColumnCoping.Rows[i].Cells[1].Value);
                }
                if (dgvColumnCoping.Rows[i].Cells[2].Tag != null)
                {
                    info.Material = (Material)dgvColumnCoping.Rows[i].Cells[2].Tag;
                }
                if (dgvColumnCoping.Rows[i].Cells[3].Tag != null)
                {
                    info.Section = (Section)dgvColumnCoping.Rows[i].Cells[3].Tag;
                }
                infos.Add(info);
            }
            return infos;
        }

        #endregion
        #endregion

        #region 图片区域
        /// <summary>
        /// Rebuilds the geometry from the current fields on every paint. It draws all edges plain,
        /// then the arch edges highlighted, adds span and rise dimensions and the start label, and
        /// finally marks the copings and cross beams. When GetDrawingEdge yields no edges, nothing
        /// is drawn.
        /// </summary>
        private void pBoxArch_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;          
            WndGraph wg = new WndGraph(new System.Drawing.Rectangle(0, 0, pBoxArch.Size.Width, pBoxArch.Height));
            wg.axisType = axisType;
            wg.GetDrawingEdge(archShiGao, archSpan, startPosOfArch, this.columnSet, this.lassoSet, startPosOfDeck,
                disBetArchAndDeck, startPosOfLasso, startPosOfColumn, archCrossBeamSet, BridgeType.中承式拱桥, deckLength);
            if (wg.allEdges.Count > 0)
            {
                foreach (Edge edge in wg.allEdges)
                {
                    // The last argument selects plain drawing (false) or highlighted drawing
                    // (true); the highlighted pass below picks out the part this tab edits.
                    wg.DrawLine(g, edge, false);
                }

                foreach (Edge edge in wg.archEdges)
                {
                    wg.DrawLine(g, edge, true);
                }

                // Span dimension from x = 0 to x = archSpan at ground level.
                wg.Dimension(g, new Geometry.Point3D(0, 0, 0), new Geometry.Point3D(archSpan, 0, 0),
                    "跨径:" + archSpan, WndGraph.Position.Middle, true);

                // Vertical dimension at mid-span from 0 up to archShiGao.
                wg.Dimension(g, new Geometry.Point3D(archSpan / 2, 0, 0), new Geometry.Point3D(archSpan / 2, archShiGao, 0), 
                    "f:" + archShiGao, WndGraph.Position.Right, false);

                wg.DrawArc(g, new Geometry.Point3D(0, 0, 0), 10, 10);
                wg.DrawString(g,new Geometry.Point3D(0, 0, 0), "起点桩号:" + startPosOfArch.ToString());

                // Lasso coping markers sit at running sums of lassoSet. With lassoSet [7, 7, 7]
                // they fall at 7, 14 and 21 plus startPosOfDeck, at deck height. This relies on
                // dgvLassoCoping having one data row per lassoSet entry.
                List<DgvCopingInfo> copesLasso = GetDgvLassoCopingInfo();
                float totalLength = 0;
                int p = 0;
                foreach (DgvCopingInfo cop in copesLasso)
                {
                    totalLength += lassoSet[p];
                    // A coping with width 0 is left off the drawing.
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength+startPosOfDeck, archShiGao-disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                 // Column coping markers use running sums of columnSet, shifted by startPosOfDeck
                 // - startPosOfArch. For example, columnSet [5, 5] with both starts at 0 gives
                 // markers at 5 and 10.
                 List<DgvCopingInfo> copesColumn = GetDgvColumnCopingInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvCopingInfo cop in copesColumn)
                {
                    totalLength += columnSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck -startPosOfArch, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                // The arch cross-beam points are computed by GetDrawingEdge from archCrossBeamSet.
                foreach (Point3D p3 in wg.archCrossBeamPoint)
                {
                    wg.DrawSpecialRectangle(g, p3, System.Drawing.Color.Green);
                }

                // Each column's cross beams are stacked downward from deck height by the offsets
                // PreviewSets returns. Offsets [2, 3] give markers 2 and then 5 below the deck, at
                // that column's x.
                List<DgvColumnCrossBeamInfo> columnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvColumnCrossBeamInfo info in columnCrossBeamInfos)
                {
                    totalLength += columnSet[p];
                    List<float> sets = PreviewSets(info.arrangeStr);
                    float heiLength = 0;
                    for (int j = 0; j < sets.Count; j++)
                    {
                        heiLength += sets[j];
                        Point3D point = new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck - heiLength, 0);
                        wg.DrawSpecialRectangle(g, point, System.Drawing.Color.Green);
                    }

                    p++;
                }
                

            }
        }

        /// <summary>
        /// Same drawing as the arch preview, except that the lasso edges are highlighted and there
        /// are no dimensions or start label.
        /// </summary>
        private void pictureBox2_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            WndGraph wg = new WndGraph(new System.Drawing.Rectangle(0, 0, pBoxArch.Size.Width, pBoxArch.Height));
            wg.axisType = axisType;
            wg.GetDrawingEdge(archShiGao, archSpan, startPosOfArch, columnSet, lassoSet, startPosOfDeck,
                disBetArchAndDeck, startPosOfLasso, startPosOfColumn, archCrossBeamSet, BridgeType.中承式拱桥, deckLength);
            if (wg.allEdges.Count > 0)
            {
                foreach (Edge edge in wg.allEdges)
                {
                    wg.DrawLine(g, edge, false);
                }

                foreach (Edge edge in wg.lassoEdges)
                {
                    wg.DrawLine(g, edge, true);
                }
          
                List<DgvCopingInfo> copesLasso = GetDgvLassoCopingInfo();
                float totalLength = 0;
                int p = 0;
                foreach (DgvCopingInfo cop in copesLasso)
                {
                    totalLength += lassoSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                List<DgvCopingInfo> copesColumn = GetDgvColumnCopingInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvCopingInfo cop in copesColumn)
                {
                    totalLength += columnSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;
                }

                foreach (Point3D p3 in wg.archCrossBeamPoint)
                {
                    wg.DrawSpecialRectangle(g, p3, System.Drawing.Color.Green);
                }


                List<DgvColumnCrossBeamInfo> columnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvColumnCrossBeamInfo info in columnCrossBeamInfos)
                {
                    totalLength += columnSet[p];
                    List<float> sets = PreviewSets(info.arrangeStr);

                    float heiLength = 0;
                    for (int j = 0; j < sets.Count; j++)
                    {
                        heiLength += sets[j];
                       
                        Point3D point = new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck - heiLength, 0);
                        wg.DrawSpecialRectangle(g, point, System.Drawing.Color.Green);
                    }

                    p++;
                }
                

            }
        }
        /// <summary>
        /// Column-tab preview: base drawing with wg.beamEdges highlighted, followed by the same
        /// coping and cross-beam markers.
        /// </summary>
        private void pictureBox1_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            WndGraph wg = new WndGraph(new System.Drawing.Rectangle(0, 0, pBoxArch.Size.Width, pBoxArch.Height));
            wg.axisType = axisType;
            wg.GetDrawingEdge(archShiGao, archSpan, startPosOfArch, columnSet, lassoSet, startPosOfDeck,
            disBetArchAndDeck, startPosOfLasso, startPosOfColumn, archCrossBeamSet, BridgeType.中承式拱桥, deckLength);
            if (wg.allEdges.Count > 0)
            {
                foreach (Edge edge in wg.allEdges)
                {
                    wg.DrawLine(g, edge, false);
                }

                foreach (Edge edge in wg.beamEdges)
                {
                    wg.DrawLine(g,edge, true);
                }

                List<DgvCopingInfo> copesLasso = GetDgvLassoCopingInfo();
                float totalLength = 0;
                int p = 0;
                foreach (DgvCopingInfo cop in copesLasso)
                {
                    totalLength += lassoSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                List<DgvCopingInfo> copesColumn = GetDgvColumnCopingInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvCopingInfo cop in copesColumn)
                {
                    totalLength += columnSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                foreach (Point3D p3 in wg.archCrossBeamPoint)
                {
                    wg.DrawSpecialRectangle(g, p3, System.Drawing.Color.Green);
                }

                List<DgvColumnCrossBeamInfo> columnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvColumnCrossBeamInfo info in columnCrossBeamInfos)
                {
                    totalLength += columnSet[p];
                    List<float> sets = PreviewSets(info.arrangeStr);
                    float heiLength = 0;
                    for (int j = 0; j < sets.Count; j++)
                    {
                        heiLength += sets[j];
                        Point3D point = new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck - heiLength, 0);
                        wg.DrawSpecialRectangle(g, point, System.Drawing.Color.Green);
                    }

                    p++;
                }
               

            }
        }



        /// <summary>
        /// Coping-tab preview: no highlighted edges. Both kinds of coping marker are drawn in blue
        /// so they stand out from the green cross-beam markers.
        /// </summary>
        private void pictureBox4_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            WndGraph wg = new WndGraph(new System.Drawing.Rectangle(0, 0, pBoxArch.Size.Width, pBoxArch.Height));
            wg.axisType = axisType;
            wg.GetDrawingEdge(archShiGao, archSpan, startPosOfArch, columnSet, lassoSet, startPosOfDeck,
            disBetArchAndDeck, startPosOfLasso, startPosOfColumn, archCrossBeamSet, BridgeType.中承式拱桥, deckLength);
            if (wg.allEdges.Count > 0)
            {
                foreach (Edge edge in wg.allEdges)
                {
                    wg.DrawLine(g, edge, false);
                }

                List<DgvCopingInfo> copesLasso = GetDgvLassoCopingInfo();
                float totalLength = 0;
                int p = 0;
                foreach (DgvCopingInfo cop in copesLasso)
                {
                    totalLength += lassoSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Blue);
                    }
                    p++;

                }

                List<DgvCopingInfo> copesColumn = GetDgvColumnCopingInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvCopingInfo cop in copesColumn)
                {
                    totalLength += columnSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Blue);
                    }
                    p++;

                }

                foreach (Point3D p3 in wg.archCrossBeamPoint)
                {
                    wg.DrawSpecialRectangle(g, p3, System.Drawing.Color.Green);
                }

                List<DgvColumnCrossBeamInfo> columnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvColumnCrossBeamInfo info in columnCrossBeamInfos)
                {
                    totalLength += columnSet[p];
                    List<float> sets = PreviewSets(info.arrangeStr);
                    float heiLength = 0;
                    for (int j = 0; j < sets.Count; j++)
                    {
                        heiLength += sets[j];
                        Point3D point = new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck - heiLength, 0);
                        wg.DrawSpecialRectangle(g, point, System.Drawing.Color.Green);
                    }

                    p++;
                }
            }
        }

        /// <summary>
        /// Deck-tab preview: highlights wg.deckEdge and labels it with deckLength. It marks the
        /// deck start at x = -startPosOfArch and deck height, and labels that point with
        /// startPosOfDeck.
        /// </summary>
        private void pictureBox5_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            WndGraph wg = new WndGraph(new System.Drawing.Rectangle(0, 0, pBoxArch.Size.Width, pBoxArch.Height));
            wg.axisType = axisType;
            wg.GetDrawingEdge(archShiGao, archSpan, startPosOfArch, columnSet, lassoSet, startPosOfDeck,
            disBetArchAndDeck, startPosOfLasso, startPosOfColumn, archCrossBeamSet, BridgeType.中承式拱桥, deckLength);
            if (wg.allEdges.Count > 0)
            {
                foreach (Edge edge in wg.allEdges)
                {
                    wg.DrawLine(g, edge, false);
                }
                float totalLength = 0;
                foreach (float set in columnSet)
                {
                    float tempSet = (float)set;
                    totalLength += tempSet;
                }
                if (columnSet.Count != 0) totalLength += columnSet[0];

                wg.DrawLine(g, wg.deckEdge, true);

                // The dimension runs from -startPosOfArch to -startPosOfArch + deckLength, on the
                // same horizontal line as the deck.
                wg.Dimension(g, new Geometry.Point3D(-startPosOfArch, archShiGao - disBetArchAndDeck, 0),
                    new Geometry.Point3D(-startPosOfArch + deckLength, archShiGao - disBetArchAndDeck, 0), deckLength.ToString(),
                    WndGraph.Position.Left, true);

                wg.DrawArc(g, new Geometry.Point3D(-startPosOfArch, archShiGao - disBetArchAndDeck, 0), 10, 10);
                wg.DrawString(g, new Geometry.Point3D(-startPosOfArch, archShiGao - disBetArchAndDeck, 0), "起点桩号:"+startPosOfDeck.ToString());




                List<DgvCopingInfo> copesLasso = GetDgvLassoCopingInfo();
                totalLength = 0;
                int p = 0;
                foreach (DgvCopingInfo cop in copesLasso)
                {
                    totalLength += lassoSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                List<DgvCopingInfo> copesColumn = GetDgvColumnCopingInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvCopingInfo cop in copesColumn)
                {
                    totalLength += columnSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                foreach (Point3D p3 in wg.archCrossBeamPoint)
                {
                    wg.DrawSpecialRectangle(g, p3, System.Drawing.Color.Green);
                }

                List<DgvColumnCrossBeamInfo> columnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvColumnCrossBeamInfo info in columnCrossBeamInfos)
                {
                    totalLength += columnSet[p];
                    List<float> sets = PreviewSets(info.arrangeStr);
                    float heiLength = 0;
                    for (int j = 0; j < sets.Count; j++)
                    {
                        heiLength += sets[j];
                        Point3D point = new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck - heiLength, 0);
                        wg.DrawSpecialRectangle(g, point, System.Drawing.Color.Green);
                    }

                    p++;
                }
            }
        }

        /// <summary>
        /// Cross-beam-tab preview, sized from pictureBox3 itself. Arch and column cross-beam
        /// markers are blue here and the copings stay green.
        /// </summary>
        private void pictureBox3_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            WndGraph wg = new WndGraph(new System.Drawing.Rectangle(0, 0, pictureBox3.Size.Width, pictureBox3.Height));
            wg.axisType = axisType;
             wg.GetDrawingEdge(archShiGao, archSpan, startPosOfArch, columnSet, lassoSet, startPosOfDeck,
            disBetArchAndDeck, startPosOfLasso, startPosOfColumn, archCrossBeamSet, BridgeType.中承式拱桥, deckLength);
            if (wg.allEdges.Count > 0)
            {
                foreach (Edge edge in wg.allEdges)
                {
                    wg.DrawLine(g, edge, false);
                }

                List<DgvCopingInfo> copesLasso = GetDgvLassoCopingInfo();
                float totalLength = 0;
                int p = 0;
                foreach (DgvCopingInfo cop in copesLasso)
                {
                    totalLength += lassoSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;

                }

                List<DgvCopingInfo> copesColumn = GetDgvColumnCopingInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvCopingInfo cop in copesColumn)
                {
                    totalLength += columnSet[p];
                    if (!cop.length.Equals(0))
                    {
                        wg.DrawSpecialRectangle(g, new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck, 0), System.Drawing.Color.Green);
                    }
                    p++;
                }


                foreach (Point3D p3 in wg.archCrossBeamPoint)
                {
                    wg.DrawSpecialRectangle(g, p3, System.Drawing.Color.Blue);
                }



                List<DgvColumnCrossBeamInfo> columnCrossBeamInfos = GetDgvColumnCrossBeamInfo();
                totalLength = 0;
                p = 0;
                foreach (DgvColumnCrossBeamInfo info in columnCrossBeamInfos)
                {
                    totalLength += columnSet[p];
                    List<float> sets = PreviewSets(info.arrangeStr);

                    float heiLength = 0;
                    for (int j = 0; j < sets.Count; j++)
                    {
                        heiLength += sets[j];

                        Point3D point = new Point3D(totalLength + startPosOfDeck - startPosOfArch, archShiGao - disBetArchAndDeck - heiLength, 0);
                        wg.DrawSpecialRectangle(g, point, System.Drawing.Color.Blue);
                    }
                    p++;
                }

            }
        }

        #endregion

        #region 和拱轴相关的文本框
        /// <summary>
        /// Accepts signed decimals. Invalid text keeps the last valid start and skips the repaint.
        /// </summary>
        private void txtArchStartPos_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtArchStartPos.Text,
                @"^(-?\d+)(\.\d+)?$"))
            {
               startPosOfArch = Convert.ToSingle(txtArchStartPos.Text);
                pBoxArch.Invalidate();     
            }
        }
        /// <summary>
        /// Only positive numbers such as "45" or "0.5" are taken; "0" or "045" leave archSpan
        /// unchanged.
        /// </summary>
        private void txtArchSpan_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtArchSpan.Text,
                @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                archSpan = Convert.ToSingle(txtArchSpan.Text);
                pBoxArch.Invalidate();
            }

        }

        /// <summary>
        /// Same positive-number rule as the span. A valid value repaints the arch preview.
        /// </summary>
        private void txtShiGao_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtShiGao.Text,
              @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                archShiGao = Convert.ToSingle(txtShiGao.Text);
                pBoxArch.Invalidate();
            }
        }


        /// <summary>
        /// Valid arrangement text or an empty box reparses lassoSet and rebuilds both lasso grids
        /// to the new count. Any per-row entries are reset to defaults by the rebuild. Empty text
        /// is let through on purpose so the user can clear the field.
        /// </summary>
        private void txtLassoSet_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtLassoSet.Text,
                OrganizeComponent.ArrangePattern)
                || txtLassoSet.Text == "")
            {
                this.lassoSet = OrganizeComponent.GetValueFromStr(txtLassoSet.Text);
                dgvRefresh(dgvLassoCoping, lassoSet.Count, new string[] { "1" });
                dgvRefresh(dgvLassoSet, lassoSet.Count, new string[] { "1", "0" });             
                pictureBox2.Invalidate();
            }
        }

        /// <summary>
        /// Same output as the count-based dgvRefresh, with the row count taken from tempSet. For
        /// example, three entries give rows 1–3 and "1～3".
        /// </summary>
        private void dgvRefresh(DataGridView dgv, string[] str, List<float> tempSet)
        {
            dgv.Rows.Clear();
            if (tempSet.Count == 0) return;
            string[] s = new string[str.Length + 1];
            for (int i = 1; i < s.Length; i++)
            {
                s[i] = str[i-1];
            }
            for (int i = 0; i < tempSet.Count; i++)
            {
                int j = i + 1;
                s[0] = j.ToString();
                dgv.Rows.Add(s);
            }
            s[0] = "1～" + tempSet.Count.ToString();
            dgv.Rows.Add(s);
        }

        /// <summary>
        /// Rebuilds all three column grids together so their row counts stay equal to
        /// columnSet.Count, which the paint loops index by. Then it repaints pictureBox1.
        /// </summary>
        private void txtColumnSet_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtColumnSet.Text,
                OrganizeComponent.ArrangePattern)
                || txtColumnSet.Text == "")
            {
                    this.columnSet = OrganizeComponent.GetValueFromStr(txtColumnSet.Text);
                    dgvRefresh(dgvColumnCoping, columnSet.Count, new string[] { "1" });
                    dgvRefresh(dgvColumnCrossBeam, columnSet.Count, new string[] { "0" });
                    dgvRefresh(dgvColumnSet, columnSet.Count, new string[] { "1", "0", "0" });
                    pictureBox1.Invalidate();
            }
        }

        /// <summary>
        /// Only the list and pictureBox3 change here. No grid depends on this count.
        /// </summary>
        private void txtArchCrossBeamSet_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtArchCrossBeamSet.Text,
                OrganizeComponent.ArrangePattern)
                || txtArchCrossBeamSet.Text == "")
            {
                    this.archCrossBeamSet = OrganizeComponent.GetValueFromStr(txtArchCrossBeamSet.Text);
                    pictureBox3.Invalidate();
            }
        }



        /// <summary>
        /// Positive numbers only. The change moves the deck height archShiGao - disBetArchAndDeck
        /// in every preview, but only pBoxArch is repainted right away.
        /// </summary>
        private void txtDisBetArchAndDeck_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtDisBetArchAndDeck.Text,
              @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                disBetArchAndDeck = Convert.ToSingle(txtDisBetArchAndDeck.Text);
                pBoxArch.Invalidate();
            }
        }
        #endregion

        #region 窗体相关辅助功能

        //帮助
        public override void frm_HelpButtonClicked(object sender, EventArgs e)
        {
            // Opens QLCP.chm from the executable's folder at the keyword matching the selected
            // tab. Any other tab falls back to the general 中承式单拱界面 keyword.
            string sHelpFileName;
            if (tabControl1.SelectedTab == tabPage1)
            {
                sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, sHelpFileName,HelpNavigator.KeywordIndex, "中承式单拱拱圈");
            }
            else if (tabControl1.SelectedTab == tabPage2)
            {
                sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱吊杆");
            }
            else if (tabControl1.SelectedTab == tabPage3)
            {
                sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱立柱");
            }
            else if (tabControl1.SelectedTab == tabPage6)
            {
                sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱横系梁");
            }
            else if (tabControl1.SelectedTab == tabPage4)
            {
                sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱盖梁");
            }
            else if (tabControl1.SelectedTab == tabPage5)
            {
                sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱桥面系");
            }
            else
            {
                sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱界面");
            }
        }

        //热键
        private void frmMidArchBrd_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is on, so F1 reaches the form even while a child control has focus. It
            // opens the same tab-specific help as the help button.
            if (e.KeyCode == Keys.F1)
            {
                string sHelpFileName;
                if (tabControl1.SelectedTab == tabPage1)
                {
                    sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                    Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱拱圈");
                }
                else if (tabControl1.SelectedTab == tabPage2)
                {
                    sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                    Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱吊杆");
                }
                else if (tabControl1.SelectedTab == tabPage3)
                {
                    sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                    Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱立柱");
                }
                else if (tabControl1.SelectedTab == tabPage6)
                {
                    sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                    Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱横系梁");
                }
                else if (tabControl1.SelectedTab == tabPage4)
                {
                    sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                    Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱盖梁");
                }
                else if (tabControl1.SelectedTab == tabPage5)
                {
                    sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                    Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱桥面系");
                }
                else
                {
                    sHelpFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                    Help.ShowHelp(this, sHelpFileName, HelpNavigator.KeywordIndex, "中承式单拱界面");
                }
            }
        }
        #endregion

    }
}
