/*
 * Dialog that collects the parameters of a through-type arch bridge and turns them into model
 * elements. Text boxes and combo boxes feed the public fields. Handlers parse text that passes its
 * pattern straight away and repaint the preview picture boxes, and each preview redraws the
 * elevation through WndGraph. The lasso and coping grids get one row per lassoSet entry, plus a
 * last "1～n" row whose edits are copied to every row above. Material and section picks are stored
 * in cell Tags by floating combo boxes. GetUnitGroupList packs all of this into a ThroughInputData
 * and has ThroughTypeBridge append the built parts to basicElements, while ControlValueLoad
 * refills the controls from a saved ThroughInputData.
 */
using Geometry;
using openglFramework;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRD
{
    public class frmThroughTypeBrd : BasicForm
    {
        //保存引用
        public frmMaterialAndSection fmas;
        //窗口构建涉及的数据结构
        public List<float> archDivide, lassoSet;
        /// <summary>
        /// Follows cBoxAxisType through cBoxAxisType_SelectedValueChanged and is handed to every
        /// WndGraph before drawing, so the previews and the built arch use the same axis shape.
        /// </summary>
        public AxisType axisType;
        /// <summary>
        /// spanHeight, brdLength and brdStartPos are refreshed on each valid keystroke by their
        /// TextChanged handlers, and again in full by GetInfoFromTextControler; the paint handlers
        /// read them directly.
        /// </summary>
        public float spanHeight;
        /// <summary>
        /// archDistance, archPieces and the two max unit lengths have no TextChanged handler here,
        /// so they only change when GetInfoFromTextControler runs.
        /// </summary>
        public float archDistance;
        public float brdLength;
        public float brdStartPos;
        public float deckHoriDis;
        public float archMaxUL, deckMaxUL;
        public int archPieces;
        /// <summary>
        /// Also set by txtDeckHoriCount_TextChanged, which rebuilds dgvDeckHoriSet to one, two or
        /// three rows from this count.
        /// </summary>
        public int deckHoriCount;
        /// <summary>
        /// Set by the SelectedValueChanged handlers as materialList[SelectedIndex], which relies on
        /// the combo items being filled in the same order as materialList.
        /// </summary>
        public Material archMaterial, deckMaterial, crossBeamMaterial;
        /// <summary>
        /// Taken from frmMS.SelectedMaterials in cBoxItemsReLoad, or from the loaded input data in
        /// ControlValueLoad. The floating grid combos list these items after a leading "...", so
        /// item k maps to materialList[k - 1].
        /// </summary>
        public List<Material> materialList;
        public List<Section> sectionList;
        /// <summary>
        /// Holds three slots in row order of dgvDeckHoriSet; see GetDeckDgvSections for how unused
        /// slots stay null.
        /// </summary>
        public List<Section> deckSections;
        public Section archSection1, crossBeamSection;

        /// <summary>
        /// Reset to the newest instance by every constructor call, so it refers to the last
        /// frmThroughTypeBrd created.
        /// </summary>
        public static frmThroughTypeBrd frmTB;

        //吊杆布置和盖梁布置列表
        public List<DgvLassoInfo> dgvLassoInfos;
        /// <summary>
        /// Snapshots of the grids that GetUnitGroupList takes before building. The paint handlers
        /// do not use them and read dgvCopingSet afresh through GetDgvCopingInfo.
        /// </summary>
        public List<DgvCopingInfo> dgvCopingInfos;

        //下拉列表
        ComboBox cboxLassoMaterial = new ComboBox();
        /// <summary>
        /// These combos are not placed by the designer. The constructor parents them to the grids,
        /// and the CellEnter handlers move each one over the cell being edited, show it, and hide
        /// it again on scroll, resize or leave.
        /// </summary>
        ComboBox cboxLassoSection = new ComboBox();
        ComboBox cboxCopingMaterial = new ComboBox();
        ComboBox cboxCopingSection = new ComboBox();
        ComboBox cboxDeckSection = new ComboBox();

        #region 数据加载
        /// <summary>
        /// Builds the controls, links the material and section library form, then adds the floating
        /// combos and seeds the grids from the designer's default texts.
        /// </summary>
        public frmThroughTypeBrd()
        {
            // Must run first, because every later line uses controls that the designer code
            // creates.
            this.InitializeComponent();

            //材料截面库引用
            this.fmas = BrModel.brm.frmMS;

            //单例模式
            frmThroughTypeBrd.frmTB = this;
            
            //数据初始化
            lassoSet = new List<float>();
            // The lists start empty so that paint events raised before any parsing still see valid
            // lists.
            archDivide = new List<float>();
            deckSections = new List<Section>();
            // Starts empty; GetUnitGroupList appends each built bridge part here.
            this.basicElements = new List<BasicElement>();

            //界面初始化
            this.cBoxAxisType.SelectedIndex = 0;

            //dgv设置
            dgvLasso.Controls.Add(this.cboxLassoMaterial);
            // Making each combo a child of its grid puts its Left and Top in grid coordinates, the
            // same coordinates GetCellDisplayRectangle returns.
            dgvLasso.Controls.Add(this.cboxLassoSection);
            dgvCopingSet.Controls.Add(this.cboxCopingMaterial);
            dgvCopingSet.Controls.Add(this.cboxCopingSection);
            dgvDeckHoriSet.Controls.Add(this.cboxDeckSection);

            // DropDownList stops free typing, so a selection is always one of the listed items and
            // SelectedIndex - 1 stays a valid list index after the "..." entry.
            this.cboxLassoMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxLassoSection.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxCopingMaterial.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxCopingSection.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboxDeckSection.DropDownStyle = ComboBoxStyle.DropDownList;

            // Item 0 is always "..."; selecting it opens the library page instead of writing a
            // value into the cell.
            this.cboxLassoMaterial.Items.Add("...");
            this.cboxLassoSection.Items.Add("...");
            this.cboxCopingMaterial.Items.Add("...");
            this.cboxCopingSection.Items.Add("...");
            this.cboxDeckSection.Items.Add("...");

            // Hooked up in code because these combos are created here and not in
            // InitializeComponent.
            this.cboxLassoMaterial.SelectedIndexChanged += new EventHandler(cboxLassoMaterial_SelectedIndexChanged);
            this.cboxLassoSection.SelectedIndexChanged += new EventHandler(cboxLassoSection_SelectedIndexChanged);
            this.cboxCopingMaterial.SelectedIndexChanged += new EventHandler(cboxCopingMaterial_SelectedIndexChanged);
            this.cboxCopingSection.SelectedIndexChanged += new EventHandler(cboxCopingSection_SelectedIndexChanged);
            this.cboxDeckSection.SelectedIndexChanged += new EventHandler(cboxDeckSection_SelectedIndexChanged);

            //刷新数据
            GetInfoFromTextControler();
            // One "中梁截面" row matches the designer's default deck count of "1", the same layout
            // txtDeckHoriCount_TextChanged produces for a count of 1.
            dgvDeckHoriSet.Rows.Add(new string[] { "中梁截面" });
            // The designer sets the default texts (such as txtLassoSet) before it attaches their
            // TextChanged handlers, so no handler has run yet. GetInfoFromTextControler above
            // parses those defaults, and these calls build the grids from the resulting lassoSet.
            dgvRefresh(dgvLasso, lassoSet.Count, new string[2] { "1", "0" });
            dgvRefresh(dgvCopingSet, lassoSet.Count, new string[1] { "5" });
        }

        //由inputdata的数据加载窗口控件信息
        public void ControlValueLoad( ThroughInputData inputData )
        {
            // Starts the reverse of GetUnitGroupList: copies a saved ThroughInputData into the
            // fields and controls.
            this.IsLiangGe = inputData.IsLiangGe;

            this.materialList = inputData.MaterialList;
            this.sectionList = inputData.SectionList;

            // These text boxes already have handlers, so each assignment triggers its TextChanged
            // handler. For example, setting txtLassoSet reparses lassoSet and rebuilds both grids
            // with default rows.
            this.txtCrossBeamSet.Text = inputData.crossBeamSetStr;
            this.txtLassoSet.Text = inputData.lassoSetStr;
            this.txtHeight.Text = inputData.spanHeightStr;
            this.txtPieces.Text = inputData.archPiecesStr;
            this.txtArchDistance.Text = inputData.archDistanceStr;

            this.txtArchMaxUL.Text = inputData.archMaxULStr;
            this.txtDeckMaxUL.Text = inputData.deckMaxULStr;

            this.txtBrdStartPos.Text = inputData.brdStartPosStr;
            this.txtBrdLength.Text = inputData.brdLengthStr;
            this.txtDeckHoriCount.Text = inputData.deckHoriCountStr;
            this.txtDeckHoriDis.Text = inputData.deckHoriDisStr;
            // Assigned before cBoxAxisType.Text so that the combo shows the loaded enum name.
            this.axisType = inputData.axisType;

            this.archMaterial = inputData.archMaterial;
            this.deckMaterial = inputData.deckMaterial;
            this.crossBeamMaterial = inputData.crossBeamMaterial;

            this.archSection1 = inputData.archSection1;
            this.deckSections = inputData.deckSections;
            this.crossBeamSection = inputData.crossBeamSection;

            // When the name matches a list item, the combo's selection changes and
            // cBoxAxisType_SelectedValueChanged maps it back to the same enum value and repaints.
            this.cBoxAxisType.Text = this.axisType.ToString();

            // A null material shows as an empty combo text instead of throwing on GetID_Name.
            this.cboxArchMaterial.Text = (archMaterial == null) ? "" : archMaterial.GetID_Name();
            this.cboxDeckMaterial.Text = (deckMaterial == null) ? "" : deckMaterial.GetID_Name();
            this.cboxCrossBeamMaterial.Text = (crossBeamMaterial == null) ? "" : crossBeamMaterial.GetID_Name();

            this.cboxArchSection1.Text = (archSection1 == null)? "" : archSection1.GetID_Name();
            this.cboxCrossBeamSection.Text = (crossBeamSection == null)? "" : crossBeamSection.GetID_Name();

            // Has to come after the text assignments above, because txtLassoSet_TextChanged and
            // txtDeckHoriCount_TextChanged clear and rebuild these grids; loading them earlier
            // would lose the saved rows.
            dgvRefresh(deckSections, ref dgvDeckHoriSet);
            dgvRefresh(inputData.dgvLassoInfos, ref dgvLasso);
            dgvRefresh(inputData.dgvCopingInfos, ref dgvCopingSet);
        }

        //重载基类的刷新下拉框方法
        public override void cBoxItemsReLoad()
        {
            //得到截面和材料
            this.materialList = BrModel.brm.frmMS.SelectedMaterials;
            // Reloads the lists currently selected in the material and section library, then
            // refills every combo that draws from them.
            this.sectionList = BrModel.brm.frmMS.SelectedSections;

            //控件的值
            this.cboxArchMaterial.Items.Clear();
            // Cleared before refilling so that repeated reloads do not pile up duplicate items.
            // The fixed combos have no "..." entry, so their indices map directly onto the lists.
            this.cboxDeckMaterial.Items.Clear();
            this.cboxCrossBeamMaterial.Items.Clear();

            this.cboxArchSection1.Items.Clear();
            this.cboxCrossBeamSection.Items.Clear();

           //加载材料和截面
            if (this.materialList.Count > 0)
            {
                foreach (Material item in this.materialList)
                {
                    cboxArchMaterial.Items.Add(item.GetID_Name());
                    cboxDeckMaterial.Items.Add(item.GetID_Name());
                    cboxCrossBeamMaterial.Items.Add(item.GetID_Name());
                }
            }
            // The deck combo is not filled here; BindSection below fills it, with a leading "...".
            if (this.sectionList.Count > 0)
            {
                foreach (Section item in this.sectionList)
                {
                    cboxArchSection1.Items.Add(item.GetID_Name());
                    cboxCrossBeamSection.Items.Add(item.GetID_Name());
                }
            }

            // Refills the floating grid combos from the same lists, keeping their "..." + list
            // order in line with materialList and sectionList.
            BindSection();
            BindMaterial();
        }

        //绑定材料
        private void BindMaterial()
        {
            // A null list leaves the old items in place; otherwise the items are rebuilt as "..."
            // followed by one entry per material.
            if (this.materialList != null)
            {
                cboxLassoMaterial.Items.Clear();
                cboxCopingMaterial.Items.Clear();
              
                // Re-added after Clear because the selection handlers subtract one from
                // SelectedIndex, assuming "..." sits at index 0.
                cboxLassoMaterial.Items.Add("...");
                cboxCopingMaterial.Items.Add("...");    
                foreach (Material mt in this.materialList)
                {
                    cboxLassoMaterial.Items.Add(mt.GetID_Name());
                    cboxCopingMaterial.Items.Add(mt.GetID_Name());    
                }
            }
        }

        //绑定截面
        private void BindSection()
        {
            // Same pattern as BindMaterial, for the three section combos, with "..." at index 0.
            if (this.sectionList != null)
            {
                cboxLassoSection.Items.Clear();
                cboxCopingSection.Items.Clear();
                cboxDeckSection.Items.Clear();

                cboxLassoSection.Items.Add("...");               
                cboxCopingSection.Items.Add("...");
                cboxDeckSection.Items.Add("...");

                foreach (Section sn in this.sectionList)
                {
                    cboxLassoSection.Items.Add(sn.GetID_Name());
                    cboxDeckSection.Items.Add(sn.GetID_Name());
                    cboxCopingSection.Items.Add(sn.GetID_Name());
                }
            }
        }

        
        //得到用户输入存储在一个对象中
        protected override void GetUnitGroupList()
        {
            //把表中的数据也存储下来
            this.dgvLassoInfos = GetDgvLassoInfo();
            // Grid rows are read before ThroughInputData is built, so the saved input holds the
            // same rows that the build below uses.
            this.dgvCopingInfos = GetDgvCopingInfo();
            // Always returns three slots, so the deck call gets a fixed-size list even when fewer
            // rows are shown.
            this.deckSections = GetDeckDgvSections();


            //将用户输入的拱形数据、吊杆和盖梁数据存储下来.
            this.inputData = new ThroughInputData(txtCrossBeamSet.Text, txtLassoSet.Text, txtHeight.Text, txtPieces.Text
                            , txtArchDistance.Text, txtArchMaxUL.Text, txtCrossBeamSet.Text, txtDeckMaxUL.Text
                            , txtBrdStartPos.Text, txtBrdLength.Text, txtDeckHoriCount.Text, txtDeckHoriDis.Text
                            , axisType,  archMaterial, deckMaterial, crossBeamMaterial
                            , archSection1, deckSections, crossBeamSection, dgvLassoInfos, dgvCopingInfos
                            , materialList, sectionList, frmMaterialAndSection.frmMS.sectionDeleteCount, frmMaterialAndSection.frmMS.materialDeleteCount
                            , dgvLasso, dgvCopingSet);

            //存放错误信息的属性.
            if (this.inputData.ErrorStr != "")
            {
                // If ThroughInputData reports any error text, the build stops here before any
                // field is reparsed or any element is added to basicElements.
                throw new Exception(this.inputData.ErrorStr);
            }

            //得到个参数
            GetInfoFromTextControler();

            //根据参数信息构造下承式拱桥，构造一个对象.
            ThroughTypeBridge tt = new ThroughTypeBridge(dgvCopingInfos);

            //构造并保存桥面板
            basicElements.Add(tt.GetDetailDeck(0, this.brdStartPos, this.brdLength, lassoSet, new List<float>(), this.deckHoriCount, this.deckHoriDis, this.deckMaxUL, this.deckMaterial, this.deckSections));
            
            //构造一个拱肋和横系梁.
            tt.GetDetailOneArch(0, this.brdStartPos, this.brdLength, this.spanHeight, this.archPieces, this.archDistance, this.axisType, this.archDivide, this.archMaxUL, this.archMaterial, this.crossBeamMaterial, this.archSection1);
            
            // Parts are appended in a fixed order: deck first, then the arch, cross beams,
            // GaiBeams, lassos and GangBis. Anything reading basicElements by position depends on
            // that order.
            basicElements.Add(tt.DetailOneArch);

            //横系梁
            tt.GetDetailCrossBeams(this.crossBeamSection);
            // Only the section is passed here; the cross beam material and archDivide were passed
            // to GetDetailOneArch above, not to this call.
            for (int i = 0; i < tt.DetailArchCrossBeams.Count; i++)
            {
                basicElements.Add(tt.DetailArchCrossBeams[i]);
            }

            //盖梁
            tt.GetDetailGaiBeams();
            // GetDetailGaiBeams takes no arguments; the coping rows reach it only through the
            // dgvCopingInfos passed to the ThroughTypeBridge constructor.
            for (int i = 0; i < tt.DetailGaiBeams.Count; i++)
            {
                basicElements.Add(tt.DetailGaiBeams[i]);
            }
            
            //吊杆
            tt.GetDetailLassos(this.dgvLassoInfos);
            // Uses the lasso rows read at the top of this method; any row whose material or
            // section cell was never picked carries a null Material or Section.
            for (int i = 0; i < tt.DetailLassos.Count; i++)
            {
                basicElements.Add(tt.DetailLassos[i]);
            }

            //刚臂
            tt.GetDetailGangBi();
            // Each list is read after its GetDetail call, so each loop adds only what that call
            // produced.
            for (int i = 0; i < tt.DetailGangBis.Count; i++)
            {
                basicElements.Add(tt.DetailGangBis[i]);
            }
        }

        //由窗口数据得到各个参数值.
        private void GetInfoFromTextControler()
        {
            // Re-reads every numeric field from the text boxes in one pass. Called by the
            // constructor and again by GetUnitGroupList after ThroughInputData has checked the
            // input.
            archDivide = OrganizeComponent.GetValueFromStr(this.txtCrossBeamSet.Text);

            lassoSet = OrganizeComponent.GetValueFromStr(this.txtLassoSet.Text);
                 
            // Convert throws on empty or non-numeric text. Nothing here catches that, so any
            // exception reaches the caller.
            spanHeight = Convert.ToSingle(txtHeight.Text);
            // archPieces and deckHoriCount go through ToInt32, so text like "1.5" throws here
            // instead of being rounded.
            archPieces = Convert.ToInt32(txtPieces.Text);
            archDistance = Convert.ToSingle(txtArchDistance.Text);
            archMaxUL = Convert.ToSingle(txtArchMaxUL.Text);
            deckMaxUL = Convert.ToSingle(txtDeckMaxUL.Text);
            brdLength = Convert.ToSingle(txtBrdLength.Text);
            brdStartPos = Convert.ToSingle(txtBrdStartPos.Text);
            deckHoriCount = Convert.ToInt32(txtDeckHoriCount.Text);
            deckHoriDis = Convert.ToSingle(txtDeckHoriDis.Text);
        }

        #endregion

        #region 按钮事件
        /// <summary>
        /// Confirm and allowClose come from the base class. QLJCDataLoad runs after Confirm whether
        /// or not it succeeded.
        /// </summary>
        private void btnConfirm_Click(object sender, EventArgs e)
        {
            Confirm();
            BrModel.brm.QLJCDataLoad();

            // The dialog stays open when allowClose is false, so the user can correct the input.
            if( this.allowClose)
                //关闭这个窗口并把结果传回主界面.
                Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            //关闭这个窗口.
            Close();
        }

        //调用材料选择资源
        private void btnMaterialSelect_Click(object sender, EventArgs e)
        {
            // "M" and "S" select the material or section page of the shared library form; the
            // section buttons use the same call with "S".
            fmas.TabPageSelectedShow("M");
        }

        //调用截面选择资源
        private void btnSectionSelect_Click(object sender, EventArgs e)
        {
            fmas.TabPageSelectedShow("S");
        }
        #endregion

        #region dgv函数
        //DGV格子得到焦点后出现下拉框
        private void dgvCellEnter(DataGridView dgv ,ComboBox cboxMaterial, ComboBox cboxSection, int materialCellPos)
        {
            // Shared by the lasso and coping grids. The material column is materialCellPos and the
            // section column is the next one, so the lasso grid passes 3 (columns 3 and 4) and the
            // coping grid passes 2 (columns 2 and 3).
            try
            {
                // Any exception here, such as CurrentCell being null, is caught and ignored, and
                // both combos keep their current visibility.
                if (dgv.CurrentCell.ColumnIndex == materialCellPos)
                {
                    // The combo takes the cell's displayed rectangle, so it covers the cell
                    // exactly while it is in view; the scroll and resize handlers hide it because
                    // that rectangle moves.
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
                    // Every other column hides both combos, so no list floats over a plain text
                    // cell.
                    cboxMaterial.Visible = false;
                    cboxSection.Visible = false;
                }
            }
            catch { }
        }

        //输入字符规范检查,输入不正确则请求文本框焦点，且返回false，反之则返回true
        private bool ValueCheck(TextBox textBox, string regularStr)
        {
            // On failure, shows a format example, moves focus back to the box and returns false;
            // on success returns true.
            bool isOrNo = RegularJudge.IsValidString(textBox.Text, regularStr);
            if (!isOrNo)
            {
                MessageBox.Show("请按格式输入，如:100,2@100,5@100,4@400,200,100", "错误提示", MessageBoxButtons.OK);
                textBox.Focus();
                return false;
            }
            else
                return true;
        }

        //得到吊杆布置信息表的信息
        private List<DgvLassoInfo> GetDgvLassoInfo()
        {
            // Reads one DgvLassoInfo per grid row. The last row is skipped because it is the "1～n"
            // summary row that dgvRefresh appends, and AllowUserToAddRows is off, so there is no
            // blank new-row line.
            List<DgvLassoInfo> infos = new List<DgvLassoInfo>();
            for (int i = 0; i < this.dgvLasso.Rows.Count - 1; i++)
            {
                DgvLassoInfo info = new DgvLassoInfo();
                
                //编号
                info.ID = Convert.ToInt32(this.dgvLasso.Rows[i].Cells[0].Value);

                //横向段数
                if (this.dgvLasso.Rows[i].Cells[1].Value != null)
                {
                    // A blank cell leaves HorizontalCount at its default. Text still in the cell
                    // after failing the check in dgvLasso_CellValueChanged reaches Convert and
                    // throws.
                    info.HorizontalCount = Convert.ToInt32(this.dgvLasso.Rows[i].Cells[1].Value);
                }

                //横向间距
                if (this.dgvLasso.Rows[i].Cells[2].Value != null)
                {
                    info.HorizontalDis = Convert.ToSingle(this.dgvLasso.Rows[i].Cells[2].Value);
                }

                //材料
                info.Material = (Material)this.dgvLasso.Rows[i].Cells[3].Tag;

                //截面
                info.Section = (Section)this.dgvLasso.Rows[i].Cells[4].Tag;

                // Material and Section come from the cell Tags set by the floating combos; a cell
                // showing only text, with no Tag, yields null.
                infos.Add(info);
            }

            return infos;
        }

        //得到盖梁参数信息
        private List<DgvCopingInfo> GetDgvCopingInfo()
        {
            // Same row rules as GetDgvLassoInfo: one entry per numbered row, the summary row
            // excluded.
            List<DgvCopingInfo> infos = new List<DgvCopingInfo>();
            // For example, with lassoSet holding 3 spacings the grid has rows "1", "2", "3" and
            // "1～3", and the loop reads the first three.
            for (int i = 0; i < this.dgvCopingSet.Rows.Count - 1; i++)
            {
                DgvCopingInfo info = new DgvCopingInfo();

                //编号
                info.ID = Convert.ToInt32(this.dgvCopingSet.Rows[i].Cells[0].Value);

                //宽度
                float width;
                // TryParse means a blank or unreadable width leaves length at its default instead
                // of throwing, which is what lets the paint handlers call this on every repaint.
                if (this.dgvCopingSet.Rows[i].Cells[1].Value != null && float.TryParse(this.dgvCopingSet.Rows[i].Cells[1].Value.ToString(), out width))
                {
                    info.length = width;
                }

                //材料
                info.Material = (Material)this.dgvCopingSet.Rows[i].Cells[2].Tag;

                //截面
                info.Section = (Section)this.dgvCopingSet.Rows[i].Cells[3].Tag;

                infos.Add(info);
            }

            return infos;
        }

        /// <summary>
        /// Rebuilds dgv with count numbered rows plus one summary row. Each row is the row label
        /// followed by the values in str.
        /// </summary>
        private void dgvRefresh( DataGridView dgv, int count, string[] str )
        {
            //先删除再插入
            dgv.Rows.Clear();
            // A count of zero leaves the grid empty, with no summary row either.
            if( count == 0 )
                return;
            // Slot 0 holds the row label; the defaults in str fill slots 1 onward.
            string[] temArr = new string[str.Length + 1];

            for (int i = 1; i < temArr.Length; i++)
            {
                temArr[i] = str[i - 1];
            }
            
            // Rows.Add copies the array's values into new cells, so the same array is reused and
            // only the label in slot 0 changes.
            for (int i = 0; i < count; i++)
            {
                temArr[0] = (i + 1).ToString();
                dgv.Rows.Add(temArr);
            }
            // For count 3 with str {"1","0"}, the rows are {"1","1","0"}, {"2","1","0"},
            // {"3","1","0"} and finally {"1～3","1","0"}.
            temArr[0] = "1～" + count.ToString();
            dgv.Rows.Add(temArr);
            
        }
        #endregion

        #region 图形界面相关
        //主界面图形
        private void pboxArch_Paint(object sender, PaintEventArgs e)
        {
            // A new WndGraph sized to the picture box is built on every paint. It recomputes all
            // edges from the current fields, so any field change only needs an Invalidate.
            Graphics g = e.Graphics;
            WndGraph wndGraph = new WndGraph(new Rectangle(0, 0, pboxArch.Size.Width, pboxArch.Height));
            wndGraph.axisType = axisType;
            float tempBrdLength=0;
            tempBrdLength = brdLength;
            
            // The same call appears in all four paint handlers, so the previews share one geometry
            // and differ only in what each one highlights.
            wndGraph.GetDrawingEdge(this.archDivide, this.spanHeight, tempBrdLength, this.brdStartPos, this.lassoSet, this.brdStartPos, -this.spanHeight, BridgeType.ThroughTypeBridge, this.brdLength);
            
            // No edges means nothing is drawn, labels and markers included.
            if (wndGraph.allEdges.Count > 0)
            {
                foreach (Edge edge in wndGraph.allEdges)
                {
                    wndGraph.DrawLine(g, edge);
                }
                foreach (Edge edge in wndGraph.archEdges)
                {
                    wndGraph.DrawLine(g, edge, true);
                }
                // Span dimension from the start chainage to start plus span. With start 0 and span
                // 120 it runs from x 0 to x 120 with the label "跨径:120".
                wndGraph.Dimension(g, new Point3D(brdStartPos, 0, 0), new Point3D(tempBrdLength + brdStartPos, 0, 0), "跨径:" + tempBrdLength.ToString(), WndGraph.Position.Below, true);
                // Rise dimension at x equal to half the span. With span 120 and rise 22 it goes
                // from (60, 0) to (60, 22) with the label "f:22".
                wndGraph.Dimension(g, new Point3D(tempBrdLength / 2, 0, 0), new Point3D(tempBrdLength / 2, spanHeight, 0), "f:" + spanHeight.ToString(), WndGraph.Position.MiddleBelow);
                wndGraph.DrawArc(g, new Point3D(brdStartPos, 0, 0), 10, 10);
                wndGraph.DrawString(g, new Point3D(brdStartPos, 0, 0), "起点桩号:" + brdStartPos.ToString());

                //画出盖梁和横系梁位置
                #region
                List<DgvCopingInfo> infos = GetDgvCopingInfo();
                float copingPos = 0;
                int i = 0;
                foreach (DgvCopingInfo tempInfo in infos)
                {
                    // One coping row exists per lassoSet entry because both grids are sized from
                    // lassoSet.Count, so lassoSet[i] stays in range while they match. copingPos is the
                    // running sum of spacings. For example {16,16,16} puts markers at 16, 32 and
                    // 48 from the bridge start.
                    copingPos += lassoSet[i];
                    if (tempInfo.length != 0)
                    {
                        // brdStartPos cancels, so the marker x is the offset copingPos from the start. A
                        // row whose width cell was blank keeps length 0 and gets no marker.
                        wndGraph.DrawSpecialRectangle(g, new Point3D(copingPos + brdStartPos - brdStartPos, wndGraph.yMin, 0), Color.Green);
                    }
                    ++i;
                }
                // archCrossBeamPoint is filled by GetDrawingEdge above; each point gets the same
                // green marker as the coping positions.
                foreach (Point3D point in wndGraph.archCrossBeamPoint)
                {
                    wndGraph.DrawSpecialRectangle(g, point, Color.Green);
                }
                #endregion
            }
        }

        //轴线类型选择
        private void cBoxAxisType_SelectedValueChanged(object sender, EventArgs e)
        {
            // -1 occurs while the combo has no selection, for example while its list changes.
            if (this.cBoxAxisType.SelectedIndex == -1) return;
            // The names are matched against the three designer items; any other text leaves
            // axisType unchanged.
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
            // Only the arch preview is repainted here; the other previews pick up the new axis the
            // next time they paint.
            this.pboxArch.Invalidate();
        }

        //拱圈材质选择
        private void cboxArchMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            if (this.cboxArchMaterial.SelectedIndex == -1) return;
            // The fixed combos have no "..." item, so SelectedIndex is used directly as the list
            // index.
            archMaterial = materialList[this.cboxArchMaterial.SelectedIndex];
        }

        //拱圈截面选择
        private void cboxArchSection1_SelectedValueChanged(object sender, EventArgs e)
        {
            if (this.cboxArchSection1.SelectedIndex == -1) return;
            archSection1 = sectionList[this.cboxArchSection1.SelectedIndex];
        }

        //系梁材料选择
        private void cboxCrossBeamMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            if (this.cboxCrossBeamMaterial.SelectedIndex == -1) return;
            crossBeamMaterial = materialList[this.cboxCrossBeamMaterial.SelectedIndex];
        }

        //系梁截面选择
        private void cboxCrossBeamSection_SelectedValueChanged(object sender, EventArgs e)
        {
            if (this.cboxCrossBeamSection.SelectedIndex == -1) return;
            crossBeamSection = sectionList[this.cboxCrossBeamSection.SelectedIndex];
        }

        //桥面板材料
        private void cboxDeckMaterial_SelectedValueChanged(object sender, EventArgs e)
        {
            if (this.cboxDeckMaterial.SelectedIndex == -1) return;
            deckMaterial = materialList[this.cboxDeckMaterial.SelectedIndex];
        }

        //桥面板截面
        private void cboxDeckSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.cboxDeckSection.SelectedIndex == -1) return;
            // "..." opens the section library; any other item is stored in the focused deck cell,
            // the Section object in Tag and its name as the visible text.
            if (cboxDeckSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
            }
            else
            {
                // Index minus one skips the "..." entry at index 0. GetDeckDgvSections later reads
                // this Tag from column 1.
                this.dgvDeckHoriSet.CurrentCell.Tag = this.sectionList[this.cboxDeckSection.SelectedIndex - 1];
                this.dgvDeckHoriSet.CurrentCell.Value = this.cboxDeckSection.SelectedItem.ToString();
            }
        }

        //起点桩号
        private void txtBrdStartPos_TextChanged(object sender, EventArgs e)
        {
            // Accepts an optional minus sign and an optional decimal part, for example "-12.5" or
            // "0". Text that fails keeps the previous brdStartPos, and no repaint happens.
            if (RegularJudge.IsValidString(txtBrdStartPos.Text, "^(-?\\d+)(\\.\\d+)?$"))
            {
                this.brdStartPos = Convert.ToSingle(this.txtBrdStartPos.Text);
                // Only the deck preview is repainted, because it is the only preview that prints
                // the start chainage against its origin.
                this.pictureBox1.Invalidate();
            }
        }

        //跨度
        private void txtBrdLength_TextChanged(object sender, EventArgs e)
        {
            // Accepts positive numbers only: "120" and "0.5" pass, while "0", "0.00" and "012"
            // fail and leave brdLength as it was.
            if (RegularJudge.IsValidString(txtBrdLength.Text, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                this.brdLength = Convert.ToSingle(this.txtBrdLength.Text);
                this.pictureBox1.Invalidate();
            }
        }

        //重新得到桥面系的参数
        private List<Section> GetDeckDgvSections()
        {
            // Always returns exactly three entries in row order. With two rows, slot 0 is the
            // right beam, slot 1 the left beam and slot 2 stays null.
            List<Section> sections = new List<Section>();

            sections.Add(null);
            sections.Add(null);
            sections.Add(null);
            //得到截面参数
            for (int i = 0; i < this.dgvDeckHoriSet.Rows.Count; i++)
            {
                // txtDeckHoriCount_TextChanged never builds more than three rows, so i stays
                // within the three pre-added slots.
                sections[i] = (Section)this.dgvDeckHoriSet.Rows[i].Cells[1].Tag;
            }
            return sections;
        }

        //横向段数
        private void txtDeckHoriCount_TextChanged(object sender, EventArgs e)
        {
            // Accepts positive integers without a leading zero: "3" passes, while "0" and "03" are
            // rejected.
            if (RegularJudge.IsValidString(txtDeckHoriCount.Text, "^[1-9][0-9]*[0-9]*$"))
            {
                this.deckHoriCount = Convert.ToInt32(this.txtDeckHoriCount.Text);
                // Clearing the rows drops any sections already picked in them, so sections must be
                // chosen again after the count changes.
                dgvDeckHoriSet.Rows.Clear();
                // Count 1 gives a middle row only, count 2 gives right and left, and any count of
                // 3 or more, for example 5, gives right, middle and left.
                if (this.deckHoriCount == 1)
                {
                    dgvDeckHoriSet.Rows.Add(new string[] { "中梁截面" });
                }
                else if (this.deckHoriCount == 2)
                {
                    dgvDeckHoriSet.Rows.Add(new string[] { "右边梁截面" });
                    dgvDeckHoriSet.Rows.Add(new string[] { "左边梁截面" });
                }
                else
                {
                    dgvDeckHoriSet.Rows.Add(new string[] { "右边梁截面" });
                    dgvDeckHoriSet.Rows.Add(new string[] { "中梁截面" });
                    dgvDeckHoriSet.Rows.Add(new string[] { "左边梁截面" });
                }

            }
        }

        private void dgvDeckHoriSet_Scroll(object sender, ScrollEventArgs e)
        {
            // The combo sits at fixed grid coordinates and would no longer cover its cell after
            // scrolling, so it is hidden.
            cboxDeckSection.Visible = false;
        }

        private void dgvDeckHoriSet_Leave(object sender, EventArgs e)
        {
            cboxDeckSection.Visible = false;
        }

        //DGV宽度变化
        private void dgvDeckHoriSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxDeckSection.Visible = false;
        }

        //DGV焦点进入
        private void dgvDeckHoriSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Only column 1 holds sections; column 0 is the read-only position label.
            if (dgvDeckHoriSet.CurrentCell.ColumnIndex == 1)
            {
                Rectangle rect = dgvDeckHoriSet.GetCellDisplayRectangle(dgvDeckHoriSet.CurrentCell.ColumnIndex, dgvDeckHoriSet.CurrentCell.RowIndex, false);
                cboxDeckSection.Left = rect.Left;
                cboxDeckSection.Top = rect.Top;
                cboxDeckSection.Width = rect.Width;
                cboxDeckSection.Height = rect.Height;
                cboxDeckSection.Visible = true;
            }
            else
            {
                cboxDeckSection.Visible = false;
            }
        }
        #endregion

        #region 吊杆布置事件
        //材料下拉框选择
        private void cboxLassoMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same pattern as the deck section combo: "..." opens the material library, and any
            // other item puts materialList[index - 1] in the cell's Tag and its name in Value.
            if (this.cboxLassoMaterial.SelectedIndex == -1) return;
            if (cboxLassoMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
            }
            else
            {
                // Tag is set before Value on purpose. Setting Value raises
                // dgvLasso_CellValueChanged, which copies the summary row to the other rows only
                // when the current cell already has a Tag.
                this.dgvLasso.CurrentCell.Tag = this.materialList[this.cboxLassoMaterial.SelectedIndex - 1];
                this.dgvLasso.CurrentCell.Value = this.cboxLassoMaterial.SelectedItem.ToString();
            }
        }

        //截面下拉框选择项
        private void cboxLassoSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.cboxLassoSection.SelectedIndex == -1) return;
            if (this.cboxLassoSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
            }
            else
            {
                this.dgvLasso.CurrentCell.Tag = this.sectionList[this.cboxLassoSection.SelectedIndex - 1];
                this.dgvLasso.CurrentCell.Value = this.cboxLassoSection.SelectedItem.ToString();
            }
        }

        //DGV格子得到焦点后出现下拉框
        private void dgvLasso_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Lasso material sits in column 3 and section in column 4.
            dgvCellEnter(dgvLasso, cboxLassoMaterial, cboxLassoSection, 3);
        }

        //DGV列宽变化
        private void dgvLasso_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Column widths change the cell rectangles, so both combos are hidden instead of being
            // left over the wrong area.
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        //DGV滚动
        private void dgvLasso_Scroll(object sender, ScrollEventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        //DGV丧失焦点
        private void dgvLasso_Leave(object sender, EventArgs e)
        {
            cboxLassoMaterial.Visible = false;
            cboxLassoSection.Visible = false;
        }

        //DGV更改当前格子中的值
        private void dgvLasso_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Checks the edited value by column and, when the summary row changes, copies values
            // picked through a combo down to every row.
            if (this.dgvLasso.CurrentCell != null)
            {
                if( this.dgvLasso.CurrentCell.Value == null)
                    return;

                //输入的横向段数必须是以正整数
                if (e.ColumnIndex == 1)
                {
                    // Column 1 must be a positive integer such as "2". A failure sets ErrorText
                    // and returns, so the value stays in the cell but is not copied to the other
                    // rows.
                    if (!RegularJudge.IsValidString(this.dgvLasso.CurrentCell.Value.ToString(), "^[1-9][0-9]*[0-9]*$"))
                    {
                        this.dgvLasso.CurrentCell.ErrorText = "必须为正整数";
                        return;
                    }
                }
                //输入的横向间距必须是非负数.
                else if (e.ColumnIndex == 2)
                {
                    // Column 2 accepts digits with an optional decimal part, such as "0" or "2.5";
                    // "-1" and ".5" fail.
                    if (!RegularJudge.IsValidString(this.dgvLasso.CurrentCell.Value.ToString(), "^((\\d+)|(\\d+\\.\\d+))$"))
                    {
                        this.dgvLasso.CurrentCell.ErrorText = "必须为非负数";
                        return;
                    }
                }

                //在刷新重数据
                this.dgvLasso.CurrentCell.ErrorText = "";
                // Only an edit in the last row, the "1～n" summary row, is copied to the others.
                // Writes into those rows raise this event again, but their row index is not the
                // last, so the copying does not repeat.
                if (e.RowIndex == this.dgvLasso.Rows.Count - 1)
                {
                    for (int i = 0; i < this.dgvLasso.Rows.Count - 1; i++)
                    {
                        // Only cells carrying a Tag, which are the material and section columns
                        // filled through the combos, are copied here. Typed columns are copied by
                        // dgvLasso_CellEndEdit instead.
                        if (this.dgvLasso.CurrentCell.Tag != null)
                        {
                            this.dgvLasso.Rows[i].Cells[e.ColumnIndex].Value = this.dgvLasso.CurrentCell.Value;
                            this.dgvLasso.Rows[i].Cells[e.ColumnIndex].Tag = this.dgvLasso.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        //DGV编辑格子结束后，所有的行取得最后一行的值
        private void dgvLasso_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // When typing ends in the summary row without an error, every row above takes its
            // value. Typing "3" under 横向段数 in the "1～7" row gives all seven lassos a count of 3.
            if (e.RowIndex == this.dgvLasso.Rows.Count - 1 && this.dgvLasso.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < this.dgvLasso.Rows.Count - 1; i++)
                {
                    // ErrorText is copied as well; it is always empty here because of the check
                    // above, so it clears old errors in those rows.
                    this.dgvLasso.Rows[i].Cells[e.ColumnIndex].Value = this.dgvLasso.CurrentCell.Value;
                    this.dgvLasso.Rows[i].Cells[e.ColumnIndex].ErrorText = this.dgvLasso.CurrentCell.ErrorText;
                }
            }
        }

        #endregion

        #region 盖梁设置相关
        //材料下拉框选择
        private void cboxCopingMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Coping counterpart of the lasso material combo: index minus one skips "...", and Tag
            // is written before Value so that dgvCopingSet_CellValueChanged sees the Tag.
            if (this.cboxCopingMaterial.SelectedIndex == -1) return;
            if (cboxCopingMaterial.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("M");
            }
            else
            {
                this.dgvCopingSet.CurrentCell.Tag = this.materialList[this.cboxCopingMaterial.SelectedIndex - 1];
                this.dgvCopingSet.CurrentCell.Value = this.cboxCopingMaterial.SelectedItem.ToString();
            }
        }

        //截面下拉框选择项
        private void cboxCopingSection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.cboxCopingSection.SelectedIndex == -1) return;
            if (this.cboxCopingSection.SelectedItem.ToString() == "...")
            {
                fmas.TabPageSelectedShow("S");
            }
            else
            {
                this.dgvCopingSet.CurrentCell.Tag = this.sectionList[this.cboxCopingSection.SelectedIndex - 1];
                this.dgvCopingSet.CurrentCell.Value = this.cboxCopingSection.SelectedItem.ToString();
            }
        }

        //DGV更改当前格子中的值
        private void dgvCopingSet_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Same flow as dgvLasso_CellValueChanged. It validates the width column, then copies
            // combo picks from the summary row to all rows.
            if (this.dgvCopingSet.CurrentCell != null)
            {
                if( this.dgvCopingSet.CurrentCell.Value == null)
                    return;

                //输入的宽度必须是大于零的数字.
                if (e.ColumnIndex == 1)
                {
                    // The width must be greater than zero: "5" and "0.3" pass, while "0" and "0.0"
                    // fail and leave the value in the cell with an error mark.
                    if (!RegularJudge.IsValidString(this.dgvCopingSet.CurrentCell.Value.ToString(), "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
                    {
                        this.dgvCopingSet.CurrentCell.ErrorText = "必须为大于零的数字";
                        return;
                    }
                }

                //在刷新重数据
                this.dgvCopingSet.CurrentCell.ErrorText = "";
                // Summary-row edits only. Tagged cells, meaning material and section, are copied
                // here; typed widths are copied in dgvCopingSet_CellEndEdit.
                if (e.RowIndex == this.dgvCopingSet.Rows.Count - 1)
                {
                    for (int i = 0; i < this.dgvCopingSet.Rows.Count - 1; i++)
                    {
                        if (this.dgvCopingSet.CurrentCell.Tag != null)
                        {
                            this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvCopingSet.CurrentCell.Value;
                            this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].Tag = this.dgvCopingSet.CurrentCell.Tag;
                        }
                    }
                }
            }
        }

        //DGV编辑格子结束后，所有的行取得最后一行的值
        private void dgvCopingSet_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Copies a width typed into the summary row down to every coping row, as long as the
            // edit left no error text.
            if (e.RowIndex == this.dgvCopingSet.Rows.Count - 1 && this.dgvCopingSet.CurrentCell.ErrorText == "")
            {
                for (int i = 0; i < this.dgvCopingSet.Rows.Count - 1; i++)
                {
                    this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].Value = this.dgvCopingSet.CurrentCell.Value;
                    this.dgvCopingSet.Rows[i].Cells[e.ColumnIndex].ErrorText = this.dgvCopingSet.CurrentCell.ErrorText;
                }
            }
        }
        //DGV格子得到焦点后出现下拉框
        private void dgvCopingSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Coping material sits in column 2 and section in column 3, one column earlier than in
            // the lasso grid because this grid has no spacing column.
            dgvCellEnter(dgvCopingSet, cboxCopingMaterial, cboxCopingSection, 2);
        }

        //DGV列宽变化
        private void dgvCopingSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            cboxCopingMaterial.Visible = false;
            cboxCopingSection.Visible = false;
        }

        //DGV滚动
        private void dgvCopingSet_Scroll(object sender, ScrollEventArgs e)
        {
            cboxCopingMaterial.Visible = false;
            cboxCopingSection.Visible = false;
        }

        //DGV丧失焦点
        private void dgvCopingSet_Leave(object sender, EventArgs e)
        {
            cboxCopingMaterial.Visible = false;
            cboxCopingSection.Visible = false;
        }
        #endregion

        #region 图形框中修改数值相关
        //主拱肋吊杆画图部分
        private void pboxLasso_Paint(object sender, PaintEventArgs e)
        {
            // Same base geometry as the arch preview, but highlights the lassos and numbers each
            // one at its midpoint.
            Graphics g = e.Graphics;
            WndGraph wndGraph = new WndGraph(new Rectangle(0, 0, pboxLasso.Size.Width, pboxLasso.Size.Height));
            wndGraph.axisType = axisType;
            float tempBrdLength = 0;
                tempBrdLength = brdLength;
            
            wndGraph.GetDrawingEdge(this.archDivide, this.spanHeight, tempBrdLength, this.brdStartPos, this.lassoSet, this.brdStartPos, -this.spanHeight, BridgeType.ThroughTypeBridge, this.brdLength);
            
            if (wndGraph.allEdges.Count > 0)
            {
                foreach (Edge edge in wndGraph.allEdges)
                {
                    wndGraph.DrawLine(g, edge);
                }
                //画吊杆
                int i = 0;
                // Numbering starts at 1 in lassoEdges order, which matches the "编号" numbering
                // dgvRefresh gives the grid rows.
                foreach (Edge edge in wndGraph.lassoEdges)
                {
                    ++i;
                    wndGraph.DrawLine(g, edge, true);
                    // The label point is the midpoint of the lasso edge: an edge from (16, 0) to
                    // (16, 10) is labelled at (16, 5).
                    Point3D fPoint = new Point3D(0.5f * (edge.beginPoint.x + edge.endPoint.x), 0.5f * (edge.beginPoint.y + edge.endPoint.y), 0);
                    Font fo = new Font("Ariel", 10);
                    Brush myBrush = new SolidBrush(Color.Black);
                    wndGraph.DrawString(g, fPoint, i.ToString());
                }

                // Coping markers again come from running sums of lassoSet, one per numbered coping
                // row, drawn only where the width parsed to a non-zero value.
                List<DgvCopingInfo> infos = GetDgvCopingInfo();
                float copingPos = 0;
                int q = 0;
                foreach (DgvCopingInfo tempInfo in infos)
                {
                    copingPos += lassoSet[q];
                    if (tempInfo.length != 0)
                    {
                        wndGraph.DrawSpecialRectangle(g, new Point3D(copingPos + brdStartPos - brdStartPos, wndGraph.yMin, 0), Color.Green);
                    }
                    ++q;
                }
                // Cross beam points are marked in green in every preview so that they can be told
                // apart from the highlighted edges.
                foreach (Point3D point in wndGraph.archCrossBeamPoint)
                {
                    Point3D firstPoint = point;
                    wndGraph.DrawSpecialRectangle(g, firstPoint, Color.Green);
                }
            }

        }

        //盖梁图形
        private void pboxCoping_Paint(object sender, PaintEventArgs e)
        {
            // Coping preview: lassos are numbered but not highlighted, and the coping positions
            // are drawn in blue, unlike the green markers in the other previews.
            Graphics g = e.Graphics;
            WndGraph wndGraph = new WndGraph(new Rectangle(0, 0, pboxCoping.Size.Width, pboxCoping.Size.Height));
            wndGraph.axisType = axisType;
            float tempBrdLength = 0;
                tempBrdLength = brdLength;
            
            wndGraph.GetDrawingEdge(this.archDivide, this.spanHeight, tempBrdLength, this.brdStartPos, this.lassoSet, this.brdStartPos, -this.spanHeight, BridgeType.ThroughTypeBridge, this.brdLength);
            
            if (wndGraph.allEdges.Count > 0)
            {
                foreach (Edge edge in wndGraph.allEdges)
                {
                    wndGraph.DrawLine(g, edge);
                }
                //标注吊杆编号
                int i = 0;
                // Uses the same numbering order as the lasso preview, so a number seen here refers
                // to the same grid row on both tabs.
                foreach (Edge edge in wndGraph.lassoEdges)
                {
                    ++i;
                    Point3D fPoint = new Point3D(0.5f * (edge.beginPoint.x + edge.endPoint.x), 0.5f * (edge.beginPoint.y + edge.endPoint.y), 0);
                    Font fo = new Font("Ariel", 10);
                    Brush myBrush = new SolidBrush(Color.Black);
                    wndGraph.DrawString(g, fPoint, i.ToString());
                }

                List<DgvCopingInfo> infos = GetDgvCopingInfo();
                float tem = 0;
                int q = 0;
                foreach (DgvCopingInfo tempInfo in infos)
                {
                    tem += lassoSet[q];
                    if (tempInfo.length != 0)
                    {
                        // tem is the running sum of lassoSet up to this row. Rows whose width
                        // stayed at 0 get no blue marker.
                        wndGraph.DrawSpecialRectangle(g, new Point3D(tem + brdStartPos - brdStartPos, wndGraph.yMin, 0), Color.Blue);
                    }
                    ++q;
                }
                foreach (Point3D point in wndGraph.archCrossBeamPoint)
                {
                    Point3D firstPoint = point;
                    wndGraph.DrawSpecialRectangle(g, firstPoint, Color.Green);
                }
            }
        }

        //桥面系
        private void pictureBox1_Paint(object sender, PaintEventArgs e)
        {
            // Deck preview: highlights deckEdge and measures the span from x 0, not from
            // brdStartPos.
            Graphics g = e.Graphics;
            WndGraph wndGraph = new WndGraph(new Rectangle(0, 0, pictureBox1.Size.Width, pictureBox1.Height));
            wndGraph.axisType = axisType;
            float tempBrdLength = 0;
                tempBrdLength = brdLength;
            
            wndGraph.GetDrawingEdge(this.archDivide, this.spanHeight, tempBrdLength, this.brdStartPos, this.lassoSet, this.brdStartPos, -this.spanHeight, BridgeType.ThroughTypeBridge, this.brdLength);
            if (wndGraph.allEdges.Count > 0)
            {
                foreach (Edge edge in wndGraph.allEdges)
                {
                    wndGraph.DrawLine(g, edge);
                }
                // deckEdge is drawn last among the edges, so its highlight stays on top of the
                // shared outline.
                wndGraph.DrawLine(g, wndGraph.deckEdge, true);
                // brdStartPos cancels out in both points, so the dimension always runs from 0 to
                // brdLength at the lowest drawn y; a length of 120 spans 0 to 120, labelled "120".
                wndGraph.Dimension(g, new Point3D(brdStartPos - brdStartPos, wndGraph.yMin, 0), new Point3D(-brdStartPos + brdStartPos + brdLength, wndGraph.yMin, 0), brdLength.ToString(), WndGraph.Position.Below, true);
                wndGraph.DrawArc(g, new Point3D(brdStartPos - brdStartPos, wndGraph.yMin, 0), 10, 10);
                // The marker sits at x 0 while the text shows the actual start chainage, so only
                // the label changes when brdStartPos is edited.
                wndGraph.DrawString(g, new Point3D(-brdStartPos + brdStartPos, wndGraph.yMin, 0), "起点桩号:" + brdStartPos.ToString());

                // Re-read on every paint, so edits to the coping widths show after the next
                // repaint.
                List<DgvCopingInfo> infos = GetDgvCopingInfo();

                float tem = 0;
                int q = 0;
                foreach (DgvCopingInfo tempInfo in infos)
                {
                    tem += lassoSet[q];
                    if (tempInfo.length != 0)
                    {
                        wndGraph.DrawSpecialRectangle(g, new Point3D(tem + brdStartPos - brdStartPos, wndGraph.yMin, 0), Color.Green);
                    }
                    ++q;
                }
                foreach (Point3D point in wndGraph.archCrossBeamPoint)
                {
                    Point3D firstPoint = point;
                    wndGraph.DrawSpecialRectangle(g, firstPoint, Color.Green);
                }
            }
        }

        //矢高
        private void txtHeight_TextChanged(object sender, EventArgs e)
        {
            // Only positive values pass, for example "22" but not "0". A failing text keeps the
            // old spanHeight.
            if (RegularJudge.IsValidString(txtHeight.Text, "^(?:[1-9]\\d*(?:\\.\\d+)?|0\\.(?!0+$)\\d+)$"))
            {
                this.spanHeight = Convert.ToSingle(this.txtHeight.Text);
                // Only the arch preview is repainted; the other tabs read the new rise when they
                // next paint.
                this.pboxArch.Invalidate();
            }
        }

        //吊杆布置
        private void txtLassoSet_TextChanged(object sender, EventArgs e)
        {
            // An empty box is accepted alongside the OrganizeComponent.ArrangePattern format, so
            // the user can clear the layout without it being rejected.
            if (RegularJudge.IsValidString(txtLassoSet.Text, OrganizeComponent.ArrangePattern) || this.txtLassoSet.Text == "")
            {
                // lassoSet holds the spacings whose running sums the paint handlers use for the
                // coping markers, and its Count fixes how many rows both grids get.
                this.lassoSet = OrganizeComponent.GetValueFromStr(this.txtLassoSet.Text);

                // Both grids are rebuilt with defaults (count "1", spacing "0" for lassos; width
                // "5" for copings), discarding any per-row edits and picked Tags.
                dgvRefresh(dgvLasso, lassoSet.Count, new string[2] { "1", "0" });
                dgvRefresh(dgvCopingSet, lassoSet.Count, new string[1] { "5" });
                this.pboxLasso.Invalidate();
            }
        }

        //系梁布置
        private void txtCrossBeamSet_TextChanged(object sender, EventArgs e)
        {
            // Same rule as the lasso layout: either the arrange pattern or empty. archDivide feeds
            // GetDrawingEdge and GetDetailOneArch.
            if (RegularJudge.IsValidString(txtCrossBeamSet.Text, OrganizeComponent.ArrangePattern) || this.txtCrossBeamSet.Text == "")
            {
                this.archDivide = OrganizeComponent.GetValueFromStr(this.txtCrossBeamSet.Text);
                this.pboxArch.Invalidate();
            }
        }
        #endregion

        #region 帮助方法
        //帮助方法区......点击帮助后跳到本窗口所有帮助内容的索引页面
        public override void frm_HelpButtonClicked(object sender, System.EventArgs e)
        {
            // The help file is expected next to the running executable.
            string helpFilePath = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
            // The keyword follows the open tab; any tab not listed falls back to the general
            // dialog topic.
            if (this.tabControl1.SelectedTab == tabPage1)//拱圈
            {   
                Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱拱圈");
            }
            else if (this.tabControl1.SelectedTab == tabPage4)//吊杆
            {   
                Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱吊杆");
            }
            else if (this.tabControl1.SelectedTab == tabPage3)//盖梁
            {   
                Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱盖梁");
            }
            else if (this.tabControl1.SelectedTab == tabPage2)//桥面系
            { 
                Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱桥面系");
            }
            else//主界面
            { 
                Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱界面");
            }
        }

        //窗口响应"F1"功能
        private void frmThroughTypeBrd_KeyDown(object sender, KeyEventArgs e)
        {
            // The form sets KeyPreview, so F1 reaches this handler even while a text box or grid
            // has focus. The topic choice matches frm_HelpButtonClicked.
            if (e.KeyCode == Keys.F1)
            {
                string helpFilePath = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\\QLCP.chm";
                if (this.tabControl1.SelectedTab == tabPage1)//拱圈
                {
                    Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱拱圈");
                }
                else if (this.tabControl1.SelectedTab == tabPage4)//吊杆
                {
                    Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱吊杆");
                }
                else if (this.tabControl1.SelectedTab == tabPage3)//盖梁
                {
                    Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱盖梁");
                }
                else if (this.tabControl1.SelectedTab == tabPage2)//桥面系
                {
                    Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱桥面系");
                }
                else//主界面
                {
                    Help.ShowHelp(this, helpFilePath, HelpNavigator.KeywordIndex, "下承式单拱界面");
                }
            }
        }
        #endregion

        #region 自动生成代码区
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            // components is only disposed when it exists and the call comes from Dispose, not from
            // a finalizer; base.Dispose then releases the form's own controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.cboxCrossBeamSection = new System.Windows.Forms.ComboBox();
            this.cboxCrossBeamMaterial = new System.Windows.Forms.ComboBox();
            this.btnCrossBeamSection = new System.Windows.Forms.Button();
            this.btnCrossBeamMaterial = new System.Windows.Forms.Button();
            this.label40 = new System.Windows.Forms.Label();
            this.label39 = new System.Windows.Forms.Label();
            this.label38 = new System.Windows.Forms.Label();
            this.txtCrossBeamSet = new System.Windows.Forms.TextBox();
            this.label33 = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.label10 = new System.Windows.Forms.Label();
            this.txtBrdLength = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.label32 = new System.Windows.Forms.Label();
            this.label29 = new System.Windows.Forms.Label();
            this.txtBrdStartPos = new System.Windows.Forms.TextBox();
            this.label17 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.cBoxAxisType = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtArchDistance = new System.Windows.Forms.TextBox();
            this.cboxArchMaterial = new System.Windows.Forms.ComboBox();
            this.label30 = new System.Windows.Forms.Label();
            this.btnMaterialSelect = new System.Windows.Forms.Button();
            this.label16 = new System.Windows.Forms.Label();
            this.txtHeight = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.txtPieces = new System.Windows.Forms.TextBox();
            this.txtArchMaxUL = new System.Windows.Forms.TextBox();
            this.cboxArchSection1 = new System.Windows.Forms.ComboBox();
            this.btnArchSection1 = new System.Windows.Forms.Button();
            this.pboxArch = new System.Windows.Forms.PictureBox();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.pboxLasso = new System.Windows.Forms.PictureBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.txtLassoSet = new System.Windows.Forms.TextBox();
            this.dgvLasso = new System.Windows.Forms.DataGridView();
            this.Column1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column8 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.dgvCopingSet = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn9 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pboxCoping = new System.Windows.Forms.PictureBox();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.dgvDeckHoriSet = new System.Windows.Forms.DataGridView();
            this.label13 = new System.Windows.Forms.Label();
            this.txtDeckHoriCount = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.txtDeckHoriDis = new System.Windows.Forms.TextBox();
            this.label35 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.btnDeckMaterial = new System.Windows.Forms.Button();
            this.txtDeckMaxUL = new System.Windows.Forms.TextBox();
            this.cboxDeckMaterial = new System.Windows.Forms.ComboBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.btnConfirm = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.dataGridViewTextBoxColumn3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pboxArch)).BeginInit();
            this.tabPage4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pboxLasso)).BeginInit();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLasso)).BeginInit();
            this.tabPage3.SuspendLayout();
            this.groupBox6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCopingSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxCoping)).BeginInit();
            this.tabPage2.SuspendLayout();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDeckHoriSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage4);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.tabControl1.Location = new System.Drawing.Point(0, 0);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(361, 456);
            this.tabControl1.TabIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.groupBox2);
            this.tabPage1.Controls.Add(this.groupBox3);
            this.tabPage1.Controls.Add(this.pboxArch);
            this.tabPage1.Location = new System.Drawing.Point(4, 21);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(353, 431);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "拱圈";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.cboxCrossBeamSection);
            this.groupBox2.Controls.Add(this.cboxCrossBeamMaterial);
            this.groupBox2.Controls.Add(this.btnCrossBeamSection);
            this.groupBox2.Controls.Add(this.btnCrossBeamMaterial);
            this.groupBox2.Controls.Add(this.label40);
            this.groupBox2.Controls.Add(this.label39);
            this.groupBox2.Controls.Add(this.label38);
            this.groupBox2.Controls.Add(this.txtCrossBeamSet);
            this.groupBox2.Controls.Add(this.label33);
            this.groupBox2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox2.Location = new System.Drawing.Point(3, 316);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(347, 112);
            this.groupBox2.TabIndex = 74;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "拱间横系梁";
            // 
            // cboxCrossBeamSection
            // 
            this.cboxCrossBeamSection.FormattingEnabled = true;
            this.cboxCrossBeamSection.Location = new System.Drawing.Point(121, 49);
            this.cboxCrossBeamSection.Name = "cboxCrossBeamSection";
            this.cboxCrossBeamSection.Size = new System.Drawing.Size(86, 20);
            this.cboxCrossBeamSection.TabIndex = 38;
            this.cboxCrossBeamSection.SelectedValueChanged += new System.EventHandler(this.cboxCrossBeamSection_SelectedValueChanged);
            // 
            // cboxCrossBeamMaterial
            // 
            this.cboxCrossBeamMaterial.FormattingEnabled = true;
            this.cboxCrossBeamMaterial.Location = new System.Drawing.Point(121, 17);
            this.cboxCrossBeamMaterial.Name = "cboxCrossBeamMaterial";
            this.cboxCrossBeamMaterial.Size = new System.Drawing.Size(86, 20);
            this.cboxCrossBeamMaterial.TabIndex = 37;
            this.cboxCrossBeamMaterial.SelectedValueChanged += new System.EventHandler(this.cboxCrossBeamMaterial_SelectedValueChanged);
            // 
            // btnCrossBeamSection
            // 
            this.btnCrossBeamSection.Location = new System.Drawing.Point(213, 48);
            this.btnCrossBeamSection.Name = "btnCrossBeamSection";
            this.btnCrossBeamSection.Size = new System.Drawing.Size(34, 23);
            this.btnCrossBeamSection.TabIndex = 36;
            this.btnCrossBeamSection.Text = "...";
            this.btnCrossBeamSection.UseVisualStyleBackColor = true;
            this.btnCrossBeamSection.Click += new System.EventHandler(this.btnSectionSelect_Click);
            // 
            // btnCrossBeamMaterial
            // 
            this.btnCrossBeamMaterial.Location = new System.Drawing.Point(213, 16);
            this.btnCrossBeamMaterial.Name = "btnCrossBeamMaterial";
            this.btnCrossBeamMaterial.Size = new System.Drawing.Size(34, 23);
            this.btnCrossBeamMaterial.TabIndex = 36;
            this.btnCrossBeamMaterial.Text = "...";
            this.btnCrossBeamMaterial.UseVisualStyleBackColor = true;
            this.btnCrossBeamMaterial.Click += new System.EventHandler(this.btnMaterialSelect_Click);
            // 
            // label40
            // 
            this.label40.AutoSize = true;
            this.label40.Location = new System.Drawing.Point(60, 84);
            this.label40.Name = "label40";
            this.label40.Size = new System.Drawing.Size(59, 12);
            this.label40.TabIndex = 3;
            this.label40.Text = "系梁布置:";
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.Location = new System.Drawing.Point(84, 53);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(35, 12);
            this.label39.TabIndex = 2;
            this.label39.Text = "截面:";
            // 
            // label38
            // 
            this.label38.AutoSize = true;
            this.label38.Location = new System.Drawing.Point(83, 21);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(35, 12);
            this.label38.TabIndex = 2;
            this.label38.Text = "材料:";
            // 
            // txtCrossBeamSet
            // 
            this.txtCrossBeamSet.Location = new System.Drawing.Point(121, 80);
            this.txtCrossBeamSet.Name = "txtCrossBeamSet";
            this.txtCrossBeamSet.Size = new System.Drawing.Size(126, 21);
            this.txtCrossBeamSet.TabIndex = 0;
            this.txtCrossBeamSet.Text = "18,18";
            this.txtCrossBeamSet.TextChanged += new System.EventHandler(this.txtCrossBeamSet_TextChanged);
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label33.Location = new System.Drawing.Point(248, 86);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(11, 12);
            this.label33.TabIndex = 60;
            this.label33.Text = "m";
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.label10);
            this.groupBox3.Controls.Add(this.txtBrdLength);
            this.groupBox3.Controls.Add(this.label11);
            this.groupBox3.Controls.Add(this.label32);
            this.groupBox3.Controls.Add(this.label29);
            this.groupBox3.Controls.Add(this.txtBrdStartPos);
            this.groupBox3.Controls.Add(this.label17);
            this.groupBox3.Controls.Add(this.label20);
            this.groupBox3.Controls.Add(this.label5);
            this.groupBox3.Controls.Add(this.cBoxAxisType);
            this.groupBox3.Controls.Add(this.label1);
            this.groupBox3.Controls.Add(this.txtArchDistance);
            this.groupBox3.Controls.Add(this.cboxArchMaterial);
            this.groupBox3.Controls.Add(this.label30);
            this.groupBox3.Controls.Add(this.btnMaterialSelect);
            this.groupBox3.Controls.Add(this.label16);
            this.groupBox3.Controls.Add(this.txtHeight);
            this.groupBox3.Controls.Add(this.label7);
            this.groupBox3.Controls.Add(this.label3);
            this.groupBox3.Controls.Add(this.label12);
            this.groupBox3.Controls.Add(this.label14);
            this.groupBox3.Controls.Add(this.txtPieces);
            this.groupBox3.Controls.Add(this.txtArchMaxUL);
            this.groupBox3.Controls.Add(this.cboxArchSection1);
            this.groupBox3.Controls.Add(this.btnArchSection1);
            this.groupBox3.Location = new System.Drawing.Point(3, 131);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(347, 179);
            this.groupBox3.TabIndex = 73;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "拱圈";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(34, 122);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(35, 12);
            this.label10.TabIndex = 76;
            this.label10.Text = "跨度:";
            // 
            // txtBrdLength
            // 
            this.txtBrdLength.Location = new System.Drawing.Point(71, 117);
            this.txtBrdLength.Name = "txtBrdLength";
            this.txtBrdLength.Size = new System.Drawing.Size(57, 21);
            this.txtBrdLength.TabIndex = 75;
            this.txtBrdLength.Text = "120";
            this.txtBrdLength.TextChanged += new System.EventHandler(this.txtBrdLength_TextChanged);
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label11.Location = new System.Drawing.Point(130, 123);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(11, 12);
            this.label11.TabIndex = 73;
            this.label11.Text = "m";
            // 
            // label32
            // 
            this.label32.AutoSize = true;
            this.label32.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label32.Location = new System.Drawing.Point(131, 61);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(11, 12);
            this.label32.TabIndex = 72;
            this.label32.Text = "m";
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Location = new System.Drawing.Point(11, 60);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(59, 12);
            this.label29.TabIndex = 74;
            this.label29.Text = "起点桩号:";
            // 
            // txtBrdStartPos
            // 
            this.txtBrdStartPos.Location = new System.Drawing.Point(72, 55);
            this.txtBrdStartPos.Name = "txtBrdStartPos";
            this.txtBrdStartPos.Size = new System.Drawing.Size(57, 21);
            this.txtBrdStartPos.TabIndex = 71;
            this.txtBrdStartPos.Text = "0";
            this.txtBrdStartPos.TextChanged += new System.EventHandler(this.txtBrdStartPos_TextChanged);
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label17.Location = new System.Drawing.Point(130, 92);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(11, 12);
            this.label17.TabIndex = 62;
            this.label17.Text = "m";
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label20.Location = new System.Drawing.Point(283, 154);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(11, 12);
            this.label20.TabIndex = 62;
            this.label20.Text = "m";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label5.Location = new System.Drawing.Point(284, 123);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(11, 12);
            this.label5.TabIndex = 62;
            this.label5.Text = "m";
            // 
            // cBoxAxisType
            // 
            this.cBoxAxisType.FormattingEnabled = true;
            this.cBoxAxisType.Items.AddRange(new object[] {
            "圆弧线",
            "二次抛物线",
            "悬链线"});
            this.cBoxAxisType.Location = new System.Drawing.Point(72, 23);
            this.cBoxAxisType.Name = "cBoxAxisType";
            this.cBoxAxisType.Size = new System.Drawing.Size(72, 20);
            this.cBoxAxisType.TabIndex = 1;
            this.cBoxAxisType.SelectedValueChanged += new System.EventHandler(this.cBoxAxisType_SelectedValueChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 27);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(59, 12);
            this.label1.TabIndex = 2;
            this.label1.Text = "拱轴类型:";
            // 
            // txtArchDistance
            // 
            this.txtArchDistance.Location = new System.Drawing.Point(229, 117);
            this.txtArchDistance.Name = "txtArchDistance";
            this.txtArchDistance.Size = new System.Drawing.Size(53, 21);
            this.txtArchDistance.TabIndex = 50;
            this.txtArchDistance.Text = "7.8";
            // 
            // cboxArchMaterial
            // 
            this.cboxArchMaterial.FormattingEnabled = true;
            this.cboxArchMaterial.Location = new System.Drawing.Point(229, 21);
            this.cboxArchMaterial.Name = "cboxArchMaterial";
            this.cboxArchMaterial.Size = new System.Drawing.Size(71, 20);
            this.cboxArchMaterial.TabIndex = 44;
            this.cboxArchMaterial.SelectedValueChanged += new System.EventHandler(this.cboxArchMaterial_SelectedValueChanged);
            // 
            // label30
            // 
            this.label30.AutoSize = true;
            this.label30.Location = new System.Drawing.Point(143, 152);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(83, 12);
            this.label30.TabIndex = 67;
            this.label30.Text = "最大单元长度:";
            // 
            // btnMaterialSelect
            // 
            this.btnMaterialSelect.Location = new System.Drawing.Point(304, 19);
            this.btnMaterialSelect.Name = "btnMaterialSelect";
            this.btnMaterialSelect.Size = new System.Drawing.Size(33, 23);
            this.btnMaterialSelect.TabIndex = 47;
            this.btnMaterialSelect.Text = "...";
            this.btnMaterialSelect.UseVisualStyleBackColor = true;
            this.btnMaterialSelect.Click += new System.EventHandler(this.btnMaterialSelect_Click);
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(180, 122);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(47, 12);
            this.label16.TabIndex = 54;
            this.label16.Text = "拱间距:";
            // 
            // txtHeight
            // 
            this.txtHeight.AcceptsTab = true;
            this.txtHeight.Location = new System.Drawing.Point(71, 86);
            this.txtHeight.Name = "txtHeight";
            this.txtHeight.Size = new System.Drawing.Size(57, 21);
            this.txtHeight.TabIndex = 52;
            this.txtHeight.Text = "22";
            this.txtHeight.TextChanged += new System.EventHandler(this.txtHeight_TextChanged);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(192, 25);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(35, 12);
            this.label7.TabIndex = 38;
            this.label7.Text = "材料:";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(34, 91);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(35, 12);
            this.label3.TabIndex = 55;
            this.label3.Text = "矢高:";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(168, 58);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(59, 12);
            this.label12.TabIndex = 40;
            this.label12.Text = "拱圈截面:";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(192, 89);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(35, 12);
            this.label14.TabIndex = 53;
            this.label14.Text = "片数:";
            // 
            // txtPieces
            // 
            this.txtPieces.Location = new System.Drawing.Point(229, 85);
            this.txtPieces.Name = "txtPieces";
            this.txtPieces.Size = new System.Drawing.Size(53, 21);
            this.txtPieces.TabIndex = 51;
            this.txtPieces.Text = "1";
            // 
            // txtArchMaxUL
            // 
            this.txtArchMaxUL.Location = new System.Drawing.Point(228, 148);
            this.txtArchMaxUL.Name = "txtArchMaxUL";
            this.txtArchMaxUL.Size = new System.Drawing.Size(53, 21);
            this.txtArchMaxUL.TabIndex = 63;
            this.txtArchMaxUL.Text = "4";
            // 
            // cboxArchSection1
            // 
            this.cboxArchSection1.FormattingEnabled = true;
            this.cboxArchSection1.Location = new System.Drawing.Point(229, 54);
            this.cboxArchSection1.Name = "cboxArchSection1";
            this.cboxArchSection1.Size = new System.Drawing.Size(71, 20);
            this.cboxArchSection1.TabIndex = 43;
            this.cboxArchSection1.SelectedValueChanged += new System.EventHandler(this.cboxArchSection1_SelectedValueChanged);
            // 
            // btnArchSection1
            // 
            this.btnArchSection1.Location = new System.Drawing.Point(303, 53);
            this.btnArchSection1.Name = "btnArchSection1";
            this.btnArchSection1.Size = new System.Drawing.Size(34, 23);
            this.btnArchSection1.TabIndex = 45;
            this.btnArchSection1.Text = "...";
            this.btnArchSection1.UseVisualStyleBackColor = true;
            this.btnArchSection1.Click += new System.EventHandler(this.btnSectionSelect_Click);
            // 
            // pboxArch
            // 
            this.pboxArch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxArch.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxArch.Location = new System.Drawing.Point(3, 3);
            this.pboxArch.Name = "pboxArch";
            this.pboxArch.Size = new System.Drawing.Size(347, 125);
            this.pboxArch.TabIndex = 0;
            this.pboxArch.TabStop = false;
            this.pboxArch.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxArch_Paint);
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.pboxLasso);
            this.tabPage4.Controls.Add(this.groupBox1);
            this.tabPage4.Location = new System.Drawing.Point(4, 21);
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage4.Size = new System.Drawing.Size(353, 431);
            this.tabPage4.TabIndex = 4;
            this.tabPage4.Text = "吊杆";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // pboxLasso
            // 
            this.pboxLasso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxLasso.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxLasso.Location = new System.Drawing.Point(3, 3);
            this.pboxLasso.Name = "pboxLasso";
            this.pboxLasso.Size = new System.Drawing.Size(347, 125);
            this.pboxLasso.TabIndex = 6;
            this.pboxLasso.TabStop = false;
            this.pboxLasso.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxLasso_Paint);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Controls.Add(this.txtLassoSet);
            this.groupBox1.Controls.Add(this.dgvLasso);
            this.groupBox1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox1.Location = new System.Drawing.Point(3, 136);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(347, 292);
            this.groupBox1.TabIndex = 5;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "吊杆";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(55, 19);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(59, 12);
            this.label4.TabIndex = 82;
            this.label4.Text = "吊杆布置:";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label8.Location = new System.Drawing.Point(277, 21);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(11, 12);
            this.label8.TabIndex = 80;
            this.label8.Text = "m";
            // 
            // txtLassoSet
            // 
            this.txtLassoSet.Location = new System.Drawing.Point(116, 15);
            this.txtLassoSet.Name = "txtLassoSet";
            this.txtLassoSet.Size = new System.Drawing.Size(159, 21);
            this.txtLassoSet.TabIndex = 81;
            this.txtLassoSet.Text = "7@16";
            this.txtLassoSet.TextChanged += new System.EventHandler(this.txtLassoSet_TextChanged);
            // 
            // dgvLasso
            // 
            this.dgvLasso.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvLasso.AllowDrop = true;
            this.dgvLasso.AllowUserToAddRows = false;
            this.dgvLasso.AllowUserToDeleteRows = false;
            this.dgvLasso.ColumnHeadersHeight = 20;
            this.dgvLasso.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvLasso.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Column1,
            this.Column7,
            this.Column8,
            this.Column2,
            this.Column3});
            this.dgvLasso.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.dgvLasso.Location = new System.Drawing.Point(3, 42);
            this.dgvLasso.MultiSelect = false;
            this.dgvLasso.Name = "dgvLasso";
            this.dgvLasso.RowHeadersWidth = 4;
            this.dgvLasso.RowTemplate.Height = 20;
            this.dgvLasso.Size = new System.Drawing.Size(341, 247);
            this.dgvLasso.TabIndex = 2;
            this.dgvLasso.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLasso_CellValueChanged);
            this.dgvLasso.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvLasso_Scroll);
            this.dgvLasso.Leave += new System.EventHandler(this.dgvLasso_Leave);
            this.dgvLasso.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLasso_CellEndEdit);
            this.dgvLasso.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLasso_CellEnter);
            this.dgvLasso.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvLasso_ColumnWidthChanged);
            // 
            // Column1
            // 
            this.Column1.HeaderText = "编号";
            this.Column1.Name = "Column1";
            this.Column1.ReadOnly = true;
            this.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column1.Width = 38;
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
            // Column2
            // 
            this.Column2.HeaderText = "材料";
            this.Column2.Name = "Column2";
            this.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column2.Width = 65;
            // 
            // Column3
            // 
            this.Column3.HeaderText = "截面";
            this.Column3.Name = "Column3";
            this.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column3.Width = 80;
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.groupBox6);
            this.tabPage3.Controls.Add(this.pboxCoping);
            this.tabPage3.Location = new System.Drawing.Point(4, 21);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage3.Size = new System.Drawing.Size(353, 431);
            this.tabPage3.TabIndex = 2;
            this.tabPage3.Text = "盖梁";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this.dgvCopingSet);
            this.groupBox6.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox6.Location = new System.Drawing.Point(3, 134);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(347, 294);
            this.groupBox6.TabIndex = 6;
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
            this.dataGridViewTextBoxColumn1,
            this.dataGridViewTextBoxColumn2,
            this.dataGridViewTextBoxColumn4,
            this.dataGridViewTextBoxColumn9});
            this.dgvCopingSet.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvCopingSet.Location = new System.Drawing.Point(3, 17);
            this.dgvCopingSet.MultiSelect = false;
            this.dgvCopingSet.Name = "dgvCopingSet";
            this.dgvCopingSet.RowHeadersWidth = 4;
            this.dgvCopingSet.RowTemplate.Height = 20;
            this.dgvCopingSet.Size = new System.Drawing.Size(341, 274);
            this.dgvCopingSet.TabIndex = 20;
            this.dgvCopingSet.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCopingSet_CellValueChanged);
            this.dgvCopingSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvCopingSet_Scroll);
            this.dgvCopingSet.Leave += new System.EventHandler(this.dgvCopingSet_Leave);
            this.dgvCopingSet.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCopingSet_CellEndEdit);
            this.dgvCopingSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCopingSet_CellEnter);
            this.dgvCopingSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvCopingSet_ColumnWidthChanged);
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.HeaderText = "编号";
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            this.dataGridViewTextBoxColumn1.ReadOnly = true;
            this.dataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn1.Width = 45;
            // 
            // dataGridViewTextBoxColumn2
            // 
            this.dataGridViewTextBoxColumn2.HeaderText = "宽度";
            this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
            this.dataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn2.Width = 90;
            // 
            // dataGridViewTextBoxColumn4
            // 
            this.dataGridViewTextBoxColumn4.HeaderText = "材料";
            this.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4";
            this.dataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn4.Width = 90;
            // 
            // dataGridViewTextBoxColumn9
            // 
            this.dataGridViewTextBoxColumn9.HeaderText = "截面";
            this.dataGridViewTextBoxColumn9.Name = "dataGridViewTextBoxColumn9";
            this.dataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn9.Width = 93;
            // 
            // pboxCoping
            // 
            this.pboxCoping.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pboxCoping.Dock = System.Windows.Forms.DockStyle.Top;
            this.pboxCoping.Location = new System.Drawing.Point(3, 3);
            this.pboxCoping.Name = "pboxCoping";
            this.pboxCoping.Size = new System.Drawing.Size(347, 125);
            this.pboxCoping.TabIndex = 1;
            this.pboxCoping.TabStop = false;
            this.pboxCoping.Paint += new System.Windows.Forms.PaintEventHandler(this.pboxCoping_Paint);
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.groupBox5);
            this.tabPage2.Controls.Add(this.pictureBox1);
            this.tabPage2.Location = new System.Drawing.Point(4, 21);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(353, 431);
            this.tabPage2.TabIndex = 3;
            this.tabPage2.Text = "桥面系";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.dgvDeckHoriSet);
            this.groupBox5.Controls.Add(this.label13);
            this.groupBox5.Controls.Add(this.txtDeckHoriCount);
            this.groupBox5.Controls.Add(this.label6);
            this.groupBox5.Controls.Add(this.label19);
            this.groupBox5.Controls.Add(this.txtDeckHoriDis);
            this.groupBox5.Controls.Add(this.label35);
            this.groupBox5.Controls.Add(this.label34);
            this.groupBox5.Controls.Add(this.label2);
            this.groupBox5.Controls.Add(this.btnDeckMaterial);
            this.groupBox5.Controls.Add(this.txtDeckMaxUL);
            this.groupBox5.Controls.Add(this.cboxDeckMaterial);
            this.groupBox5.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.groupBox5.Location = new System.Drawing.Point(3, 131);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(347, 297);
            this.groupBox5.TabIndex = 73;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "桥面系";
            // 
            // dgvDeckHoriSet
            // 
            this.dgvDeckHoriSet.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvDeckHoriSet.AllowUserToAddRows = false;
            this.dgvDeckHoriSet.AllowUserToDeleteRows = false;
            this.dgvDeckHoriSet.ColumnHeadersHeight = 20;
            this.dgvDeckHoriSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvDeckHoriSet.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn3,
            this.dataGridViewTextBoxColumn5});
            this.dgvDeckHoriSet.Location = new System.Drawing.Point(12, 101);
            this.dgvDeckHoriSet.MultiSelect = false;
            this.dgvDeckHoriSet.Name = "dgvDeckHoriSet";
            this.dgvDeckHoriSet.RowHeadersWidth = 4;
            this.dgvDeckHoriSet.RowTemplate.Height = 20;
            this.dgvDeckHoriSet.Size = new System.Drawing.Size(325, 83);
            this.dgvDeckHoriSet.TabIndex = 71;
            this.dgvDeckHoriSet.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvDeckHoriSet_Scroll);
            this.dgvDeckHoriSet.Leave += new System.EventHandler(this.dgvDeckHoriSet_Leave);
            this.dgvDeckHoriSet.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvDeckHoriSet_CellEnter);
            this.dgvDeckHoriSet.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dgvDeckHoriSet_ColumnWidthChanged);
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(204, 66);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(59, 12);
            this.label13.TabIndex = 74;
            this.label13.Text = "横向间距:";
            // 
            // txtDeckHoriCount
            // 
            this.txtDeckHoriCount.Location = new System.Drawing.Point(66, 61);
            this.txtDeckHoriCount.Name = "txtDeckHoriCount";
            this.txtDeckHoriCount.Size = new System.Drawing.Size(59, 21);
            this.txtDeckHoriCount.TabIndex = 73;
            this.txtDeckHoriCount.Text = "1";
            this.txtDeckHoriCount.TextChanged += new System.EventHandler(this.txtDeckHoriCount_TextChanged);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(5, 66);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(59, 12);
            this.label6.TabIndex = 75;
            this.label6.Text = "横向段数:";
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label19.Location = new System.Drawing.Point(324, 68);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(11, 12);
            this.label19.TabIndex = 66;
            this.label19.Text = "m";
            // 
            // txtDeckHoriDis
            // 
            this.txtDeckHoriDis.Location = new System.Drawing.Point(265, 62);
            this.txtDeckHoriDis.Name = "txtDeckHoriDis";
            this.txtDeckHoriDis.Size = new System.Drawing.Size(57, 21);
            this.txtDeckHoriDis.TabIndex = 72;
            this.txtDeckHoriDis.Text = "0";
            // 
            // label35
            // 
            this.label35.AutoSize = true;
            this.label35.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label35.Location = new System.Drawing.Point(324, 30);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(11, 12);
            this.label35.TabIndex = 61;
            this.label35.Text = "m";
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Location = new System.Drawing.Point(179, 29);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(83, 12);
            this.label34.TabIndex = 63;
            this.label34.Text = "最大单元长度:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(29, 29);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(35, 12);
            this.label2.TabIndex = 58;
            this.label2.Text = "材料:";
            // 
            // btnDeckMaterial
            // 
            this.btnDeckMaterial.Location = new System.Drawing.Point(141, 24);
            this.btnDeckMaterial.Name = "btnDeckMaterial";
            this.btnDeckMaterial.Size = new System.Drawing.Size(33, 23);
            this.btnDeckMaterial.TabIndex = 60;
            this.btnDeckMaterial.Text = "...";
            this.btnDeckMaterial.UseVisualStyleBackColor = true;
            this.btnDeckMaterial.Click += new System.EventHandler(this.btnMaterialSelect_Click);
            // 
            // txtDeckMaxUL
            // 
            this.txtDeckMaxUL.Location = new System.Drawing.Point(264, 24);
            this.txtDeckMaxUL.Name = "txtDeckMaxUL";
            this.txtDeckMaxUL.Size = new System.Drawing.Size(58, 21);
            this.txtDeckMaxUL.TabIndex = 62;
            this.txtDeckMaxUL.Text = "10";
            // 
            // cboxDeckMaterial
            // 
            this.cboxDeckMaterial.FormattingEnabled = true;
            this.cboxDeckMaterial.Location = new System.Drawing.Point(66, 25);
            this.cboxDeckMaterial.Name = "cboxDeckMaterial";
            this.cboxDeckMaterial.Size = new System.Drawing.Size(70, 20);
            this.cboxDeckMaterial.TabIndex = 59;
            this.cboxDeckMaterial.SelectedValueChanged += new System.EventHandler(this.cboxDeckMaterial_SelectedValueChanged);
            // 
            // pictureBox1
            // 
            this.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pictureBox1.Location = new System.Drawing.Point(3, 3);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(347, 125);
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            this.pictureBox1.Paint += new System.Windows.Forms.PaintEventHandler(this.pictureBox1_Paint);
            // 
            // btnConfirm
            // 
            this.btnConfirm.Location = new System.Drawing.Point(71, 462);
            this.btnConfirm.Name = "btnConfirm";
            this.btnConfirm.Size = new System.Drawing.Size(75, 23);
            this.btnConfirm.TabIndex = 1;
            this.btnConfirm.Text = "确定";
            this.btnConfirm.UseVisualStyleBackColor = true;
            this.btnConfirm.Click += new System.EventHandler(this.btnConfirm_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(214, 462);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "关闭";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // dataGridViewTextBoxColumn3
            // 
            this.dataGridViewTextBoxColumn3.HeaderText = "位置";
            this.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3";
            this.dataGridViewTextBoxColumn3.ReadOnly = true;
            this.dataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn5
            // 
            this.dataGridViewTextBoxColumn5.HeaderText = "截面";
            this.dataGridViewTextBoxColumn5.Name = "dataGridViewTextBoxColumn5";
            this.dataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dataGridViewTextBoxColumn5.Width = 200;
            // 
            // frmThroughTypeBrd
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ClientSize = new System.Drawing.Size(361, 495);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnConfirm);
            this.Controls.Add(this.tabControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmThroughTypeBrd";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "下承式拱桥";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmThroughTypeBrd_KeyDown);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pboxArch)).EndInit();
            this.tabPage4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pboxLasso)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLasso)).EndInit();
            this.tabPage3.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvCopingSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pboxCoping)).EndInit();
            this.tabPage2.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDeckHoriSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Designer-created controls. The grids, text boxes and preview boxes here are the ones the
        /// handlers above read from and repaint.
        /// </summary>
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.PictureBox pboxArch;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.PictureBox pboxCoping;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cBoxAxisType;
        private System.Windows.Forms.TextBox txtHeight;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.ComboBox cboxArchSection1;
        private System.Windows.Forms.Button btnArchSection1;
        private System.Windows.Forms.TextBox txtArchMaxUL;
        private System.Windows.Forms.TextBox txtPieces;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Button btnMaterialSelect;
        private System.Windows.Forms.ComboBox cboxArchMaterial;
        private System.Windows.Forms.TextBox txtArchDistance;
        private System.Windows.Forms.Label label30;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.DataGridView dgvCopingSet;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.ComboBox cboxCrossBeamSection;
        private System.Windows.Forms.ComboBox cboxCrossBeamMaterial;
        private System.Windows.Forms.Button btnCrossBeamSection;
        private System.Windows.Forms.Button btnCrossBeamMaterial;
        private System.Windows.Forms.Label label40;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.TextBox txtCrossBeamSet;
        private System.Windows.Forms.Button btnConfirm;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.PictureBox pboxLasso;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txtLassoSet;
        private System.Windows.Forms.DataGridView dgvLasso;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column1;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column7;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column8;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column2;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column3;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn9;
        private System.Windows.Forms.DataGridView dgvDeckHoriSet;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.TextBox txtDeckHoriCount;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.TextBox txtDeckHoriDis;
        private System.Windows.Forms.Label label35;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button btnDeckMaterial;
        private System.Windows.Forms.TextBox txtDeckMaxUL;
        private System.Windows.Forms.ComboBox cboxDeckMaterial;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox txtBrdLength;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.TextBox txtBrdStartPos;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn5;

        #endregion
    }
}
