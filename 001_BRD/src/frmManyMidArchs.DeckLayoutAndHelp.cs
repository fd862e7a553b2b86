/*
 * Event handlers and helpers for a multi-span arch layout form. Text-box handlers check their
 * input against a regex, store the parsed numbers in form fields, rebuild the matching grids and
 * invalidate a picture box so it repaints. GetArchParas then rebuilds Elements from those fields
 * and grids in a fixed order: arches, lassos, columns, cross beams, cap beams, thrust piers and
 * deck. The arch loop must run first, because the later loops find their arch through GetArchIndex
 * over ArchBegins and read its edges from EgdeArray. F1 and the help button open QLCP.chm at a
 * keyword chosen by the selected tab.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Geometry;

namespace BRD
{
    public partial class frmManyMidArchs : BasicForm
    {
        #region 桥面不等高上承式拱布置窗口改变

        /// <summary>
        /// Returns exactly three entries, taken from the column-1 Tag of each deck grid row, with
        /// null for each slot that has no row. The slots follow txtDeckHoriCount's row order: with
        /// one row, slot 0 is the middle beam; with two, slots 0 and 1 are right and left; with
        /// three, they are right, middle and left.
        /// </summary>
        List<Section> GetDeckDgvSections()
        {
            // The three nulls let list[i] be assigned by index, since List indexing cannot grow
            // the list.
            List<Section> list = new List<Section>();
            list.Add(null);
            list.Add(null);
            list.Add(null);
            for (int i = 0; i < dgvDeckHoriSet.Rows.Count; i++)
            {
                list[i] = (Section)dgvDeckHoriSet.Rows[i].Cells[1].Tag;
            }
            return list;
        }

        #region 某个单元格获得焦点，显示相应的DataGridViewComboBoxControl
        private void dgvDeckHoriSet_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Only column 1 edits a section, so the shared combo box is laid over that cell and
            // hidden for any other column.
            if (dgvDeckHoriSet.CurrentCell.ColumnIndex == 1)
            {
                //把当前单元格对应的实际界面中的区域通过DataGridView的
                //GetCellDispalyRectangle方法得到  
                //当我们new 一个DataGridViewComboBoxControl并把它Show在界面上的时候，
                //不要忘了让它的Left、Top、Width和Height来适应单元格的位置
                Rectangle rect = dgvDeckHoriSet.GetCellDisplayRectangle(
                    dgvDeckHoriSet.CurrentCell.ColumnIndex,
                    dgvDeckHoriSet.CurrentCell.RowIndex, false);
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
        #region 桥面高程文本框修改时
        private void txtDeckStartPos_TextChanged(object sender, EventArgs e)
        {
            // Accepts a signed decimal such as "-3.5". Invalid text keeps the last good
            // deckStartPos, but the deck picture is still repainted.
            if (RegularJudge.IsValidString(txtDeckStartPos.Text, @"^(-?\d+)(\.\d+)?$"))
                deckStartPos = Convert.ToSingle(txtDeckStartPos.Text);
            pBoxDeck.Invalidate();
        }

        private void txtDeckLength_TextChanged(object sender, EventArgs e)
        {
            // Accepts only positive numbers without a leading zero on the integer part: "12",
            // "0.5" and "0.05" pass, while "0", "0.00", "05" and "-1" fail and keep the previous
            // deckLength.
            if (RegularJudge.IsValidString(txtDeckLength.Text, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
                deckLength = Convert.ToSingle(txtDeckLength.Text);
            pBoxDeck.Invalidate();
        }
        #endregion
        #region 窗口stoll事件
        private void dgvDeckHoriSet_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // The combo box was placed from the cell's old rectangle, so it is hidden rather than
            // left floating over the wrong spot.
            cboxDeckSection.Visible = false;
        }

        private void dgvDeckHoriSet_Scroll(object sender, ScrollEventArgs e)
        {
            // Scrolling moves the cell under the combo box, so it is hidden until the next
            // CellEnter places it again.
            cboxDeckSection.Visible = false;
        }

        private void dgvDeckHoriSet_Leave(object sender, EventArgs e)
        {
            // Hides the combo box when focus leaves the grid so it does not stay drawn over the
            // table.
            cboxDeckSection.Visible = false;
        }
        #endregion               
        #region 桥面纵梁增添
        private void txtDeckHoriCount_TextChanged(object sender, EventArgs e)
        {
            // Accepts a positive integer with no leading zero. Invalid text changes neither the
            // field nor the grid.
            if (RegularJudge.IsValidString(txtDeckHoriCount.Text, @"^[1-9][0-9]*[0-9]*$"))
            {
                deckHoriCount = Convert.ToInt32(txtDeckHoriCount.Text);
                // Clearing the grid drops every row's Tag, so any sections chosen before are lost
                // whenever the count changes.
                dgvDeckHoriSet.Rows.Clear();
                if (deckHoriCount == 1)
                    dgvDeckHoriSet.Rows.Add(new String[] { "中梁截面" });
                else if (deckHoriCount == 2)
                {
                    dgvDeckHoriSet.Rows.Add(new String[] { "右边梁截面" });
                    dgvDeckHoriSet.Rows.Add(new String[] { "左边梁截面" });
                }
                else
                {
                    // Any count of three or more gives these same three rows, while deckHoriCount
                    // keeps the typed value; for example, 5 still gives right, middle and left.
                    dgvDeckHoriSet.Rows.Add(new String[] { "右边梁截面" });
                    dgvDeckHoriSet.Rows.Add(new String[] { "中梁截面" });
                    dgvDeckHoriSet.Rows.Add(new String[] { "左边梁截面" });
                }
            }
        }
        #endregion
        #region 由界面上各控件得到拱圈布置的各个边
        /// <summary>
        /// Rebuilds the whole model from scratch each call. Every list is cleared first, so
        /// repeated calls do not stack elements.
        /// </summary>
        private void GetArchParas()
        {
            Elements.Clear();
            ArchBegins.Clear();
            EgdeArray.Clear();
            List<float> springs = archSet;
            float offset = Convert.ToSingle(archStartPos);
            // Stops at Rows.Count - 1, so the grid's last row is never read.
            for (int i = 0; i < dgvArchSet.Rows.Count - 1; i++)
            {
                DetailOneArch arch = new DetailOneArch();
                // Any axis text other than the two checked names falls through to a circular arc.
                if (dgvArchSet.Rows[i].Cells[1].Value.ToString() == "二次抛物线")
                {
                    arch.archAxisType = AxisType.二次抛物线;
                }
                else if (dgvArchSet.Rows[i].Cells[1].Value.ToString() == "悬链线")
                {
                    arch.archAxisType = AxisType.悬链线;
                }
                else
                {
                    arch.archAxisType = AxisType.圆弧线;
                }

                arch.Length = springs[i];
                arch.fShiGao = archShiGao;
                arch.fVerNums = archPieces;
                arch.fDistanceBetVers = archDistance;
                arch.fDistanceArchAndDeck = 0;

                // Column 2 holds the gap before this arch. It is added before fBegin is set, and
                // the span is added after, so arches sit end to end with their gaps between them.
                // Example with archStartPos 0, spans [40, 50] and gaps [0, 2]: arch 0 begins at 0
                // and offset becomes 40, then arch 1 begins at 42 and offset ends at 92.
                arch.fPanDis = Convert.ToSingle(dgvArchSet.Rows[i].Cells[2].Value);
                offset += arch.fPanDis;

                arch.fBegin = offset;
                bool m_LeftBoundary = false;
                // Only the first arch is built with a false flag; every later arch passes true to
                // GetEdges.
                if (i != 0)
                    m_LeftBoundary = true;
                arch.GetEdges(m_LeftBoundary);
                EgdeArray.Add(arch.EdgeList);
                Elements.Add(arch);
                // ArchBegins now holds one begin per arch, in ascending order. GetArchIndex relies
                // on that order for the lasso, column and cross-beam loops below.
                ArchBegins.Add(offset);
                offset += arch.Length;
            }
            List<float> Lassos = lassoSet;
            float OffsetLasso = archStartPos;            
            for (int i = 0; i < dgvLassoSet.Rows.Count - 1; i++)
            {
                DetailLasso oneLasso = new DetailLasso();
                // Lasso positions are cumulative from archStartPos. The spacings [5, 5] place
                // lassos at archStartPos + 5 and + 10.
                OffsetLasso += Lassos[i];
                oneLasso.fBegin = OffsetLasso;
                int archIndex = GetArchIndex(OffsetLasso, ArchBegins, archStartPos);
                // A position that falls before the first arch gets index -1 and zero length.
                // Otherwise the height is taken from that arch's edge list.
                if (archIndex != -1)
                {
                    oneLasso.GetLassoHeight(OffsetLasso, archShiGao, distanceArchAndDeck,
                        (List<Edge>)EgdeArray[archIndex]);                    
                }
                else
                {
                    oneLasso.Length = 0;
                }
                oneLasso.GetEdges();
                Elements.Add(oneLasso);
            }

            List<float> columns = columnSet;
            float ColumnOffset = archStartPos;
            for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
            {
                DetailOneColumn oneColumn = new DetailOneColumn();
                // Columns use the same cumulative positions and arch lookup as lassos, each
                // getting its own height from the arch edges below it.
                ColumnOffset += columns[i];
                oneColumn.fBegin = ColumnOffset;
                int archIndex = GetArchIndex(ColumnOffset, ArchBegins, archStartPos);
                if (archIndex != -1)
                {
                    oneColumn.GetColumnHeight(ColumnOffset, archShiGao, distanceArchAndDeck,
                        (List<Edge>)EgdeArray[archIndex]);
                }
                else
                {
                    oneColumn.Length = 0;
                }
                oneColumn.GetEdges();
                Elements.Add(oneColumn);
            }

            List<float> CrossBeams = archCrossBeamSet;
            float CrossBeamOffset = archStartPos;
            int index = 0;
            // Cross beams are driven by the parsed list itself, not by a grid, so every entry in
            // archCrossBeamSet produces a beam.
            for (; index < CrossBeams.Count; index++)
            {
                DetailOneCrossBeam oneCrossBeam = new DetailOneCrossBeam();
                CrossBeamOffset += CrossBeams[index];
                oneCrossBeam.fBegin = CrossBeamOffset;
                int archIndex = GetArchIndex(CrossBeamOffset, ArchBegins, archStartPos);
                
                // With no arch found, GetColumnHeight is skipped and no length is set here, unlike
                // the lasso and column loops, which set zero.
                if (archIndex != -1)
                    oneCrossBeam.GetColumnHeight(CrossBeamOffset, archShiGao,
                        (List<Edge>)EgdeArray[archIndex]);
                
                oneCrossBeam.GetEdges(true);
                Elements.Add(oneCrossBeam);
            }

            //盖梁            
            OffsetLasso = archStartPos;
            for (int i = 0; i < dgvLassoCoping.Rows.Count - 1; i++)
            {
                OffsetLasso += Lassos[i];
                // A cap beam is added at a lasso position only when column 1 of that coping row
                // has no error text. The position is still advanced for skipped rows so later caps
                // stay aligned.
                if (dgvLassoCoping.Rows[i].Cells[1].ErrorText == "")
                {
                    DetailOneGaiBeam oneMidGai = new DetailOneGaiBeam();
                    oneMidGai.fBegin = OffsetLasso;
                    // Cap beams, like the deck, are given the height archShiGao -
                    // distanceArchAndDeck.
                    oneMidGai.Height = archShiGao - distanceArchAndDeck;
                    oneMidGai.GetEdges(true);
                    Elements.Add(oneMidGai);
                }
            }
            ColumnOffset = archStartPos;
            for (int i = 0; i < dgvColumnSet.Rows.Count - 1; i++)
            {
                ColumnOffset += columns[i];
                // A column cap beam is added only where column 1 of that column row parses to a
                // number greater than zero.
                float tmpHeight = Convert.ToSingle(dgvColumnSet.Rows[i].Cells[1].Value.ToString());
                if (tmpHeight > 0)
                {
                    DetailOneGaiBeam oneMidGai = new DetailOneGaiBeam();
                    oneMidGai.fBegin = ColumnOffset;
                    oneMidGai.Height = archShiGao - distanceArchAndDeck;
                    oneMidGai.GetEdges(true);
                    Elements.Add(oneMidGai);
                }
            }

            //推力墩
            ArchBegins.Add(offset);
            // After the final end offset is appended, ArchBegins has one more entry than there are
            // arches. i then runs over the interior supports only, giving one pier between each
            // adjacent pair of arches. With two arches, ArchBegins is [0, 42, 92] and only i = 1
            // runs.
            for (int i = 1; i < ArchBegins.Count - 1; i++)
            {
                DetailOnePier thrustPier = new DetailOnePier();
                // dgvPierSet has one row per interior support, which is why row i - 1 belongs to
                // the pier before arch i.
                float ArchTopHeight = Convert.ToSingle(dgvPierSet.Rows[i - 1].Cells[1].Value);
                float BottomHeight =
                    Convert.ToSingle(dgvPierSet.Rows[i - 1].Cells[2].Value);
                // The pier bottom is measured downward from the deck as the sum of the two cells.
                // With the values 5 and 20 it lies 25 below, and its top is level with the deck.
                thrustPier.DisBotToDeck = -(ArchTopHeight + BottomHeight);
                thrustPier.DisTopToDeck = 0;
                // The pier is centred in the gap before arch i. With begin 42 and gap 2, it is
                // placed at 42 - 0.5 * 2 = 41.
                float OneBegin = ArchBegins[i] -
                           0.5F * Convert.ToSingle(dgvArchSet.Rows[i].Cells[2].Value);
                thrustPier.fBegin = OneBegin;
                thrustPier.GetEdges(true);
                Elements.Add(thrustPier);
            }

            //桥面系

            DetailDeck deck = new DetailDeck();
            // The deck is placed from its own start and length fields, independent of the arch
            // offsets.
            deck.fBegin = deckStartPos;
            float length = deckLength;
            deck.Length = length;
            deck.Height = archShiGao - distanceArchAndDeck;
            deck.GetEdges(true);
            Elements.Add(deck);
            #endregion
        }
        #region 从一段边的左边算起
        /// <summary>
        /// Returns the index of the last begin in fSpans that the position is strictly greater
        /// than, -1 when the position is at or before archBegin, and 0 when it is exactly 0.
        /// Example with fSpans [0, 42] and archBegin 0: 30 gives 0, 50 gives 1, 42 gives 0 because
        /// the comparison is strict, and -5 gives -1.
        /// </summary>
        private int GetArchIndex(float begin, List<float> fSpans, float archBegin)
        {
            int i = 0;
            int index_ArchSpan = -1;
            if (begin > archBegin)
            {
                index_ArchSpan = 0;
            }
            foreach (float x in fSpans)
            {
                // Each larger begin that the position passes overwrites the index, so the
                // ascending order of fSpans picks the nearest arch on the left. A position in the
                // gap before an arch, or past the end of the last arch, still maps to the arch on
                // its left.
                if (begin > fSpans[i])
                {
                    index_ArchSpan = i;
                }
                i++;
            }
            // After the loop, i equals fSpans.Count, so this checks the last begin again and sets
            // the same index the loop already found.
            if (begin > fSpans[i-1])
            {
                index_ArchSpan = fSpans.Count-1;
            }
            // A position of exactly 0 is always mapped to the first arch, overriding the -1 from
            // the checks above.
            if (begin == 0)
                index_ArchSpan = 0;
            return index_ArchSpan;
        }

        #endregion
        #endregion
        #region 基础信息
        #region 拱脚初始位置
        private void txtArchStartPos_TextChanged(object sender, EventArgs e)
        {
            // Only a valid signed decimal updates archStartPos and repaints; invalid text changes
            // nothing.
            if (RegularJudge.IsValidString(txtArchStartPos.Text, @"^(-?\d+)(\.\d+)?$"))
            {
                this.archStartPos = Convert.ToSingle(this.txtArchStartPos.Text);
                this.pictureBox3.Invalidate();
            }
        }
        #endregion    
        #region 拱圈跨径分孔
        private void txtSpanArrange_TextChanged(object sender, EventArgs e)
        {
            // Empty text passes the regex check. However, any parse giving fewer than two spans
            // returns early, which leaves archSet and both grids as they were.
            if (RegularJudge.IsValidString(txtSpanArrange.Text, OrganizeComponent.ArrangePattern) || txtSpanArrange.Text == "")
            {
                List<float> tmpSpans = OrganizeComponent.GetValueFromStr(txtSpanArrange.Text);
                if (tmpSpans.Count < 2) return;
                archSet = tmpSpans;
                dgvRefresh(dgvArchSet, new String[] { "圆弧线", "0" }, archSet.Count);
                // The pier grid gets one row fewer than there are spans, one per interior support,
                // which matches the row i - 1 lookup in the pier loop of GetArchParas.
                dgvRefresh(this.dgvPierSet, new String[] { "5", "20" }, archSet.Count - 1);                
                this.pictureBox3.Invalidate();
            }
        }
        #endregion
        #region 拱圈拱矢高输入窗口事件
        private void txtShiGao_TextChanged(object sender, EventArgs e)
        {
            // Uses the same positive-only pattern as the deck length, so a zero or negative rise
            // is ignored.
            if (RegularJudge.IsValidString(txtShiGao.Text, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                archShiGao = System.Convert.ToSingle(txtShiGao.Text);
                pictureBox3.Invalidate();
            }
            
        }
        #endregion
        #region 拱与桥面系垂直距离
        private void txtDistanceArchAndDeck_TextChanged(object sender, EventArgs e)
        {
            // Only a positive value is accepted, so this distance is never set to zero through
            // this box.
            if (RegularJudge.IsValidString(txtDistanceArchAndDeck.Text, @"^(?:[1-9]\d*(?:\.\d+)?|0\.(?!0+$)\d+)$"))
            {
                distanceArchAndDeck = System.Convert.ToSingle(txtDistanceArchAndDeck.Text);
                pictureBox3.Invalidate(); 
            }
        }
        #endregion        
        #region 吊杆间距文本框修改事件
        private void txtLassoSet_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtLassoSet.Text, OrganizeComponent.ArrangePattern) || txtLassoSet.Text == "")
            {
                // Empty text is accepted here, so the lasso list and both of its grids are rebuilt
                // from whatever the empty string parses to.
                lassoSet = OrganizeComponent.GetValueFromStr(txtLassoSet.Text);
                // The coping grid and lasso grid are sized to the same count, keeping the cap-beam
                // loop's Lassos[i] lookup aligned with its rows.
                dgvRefresh(dgvLassoCoping, new String[] { "5" }, lassoSet.Count);
                dgvRefresh(dgvLassoSet, new String[] { "1", "0" }, lassoSet.Count);
                pictureBox2.Invalidate();
            }
        }
        #endregion
        #region 立柱间距文本框修改事件
        private void txtColumnSet_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtColumnSet.Text, OrganizeComponent.ArrangePattern) || this.txtColumnSet.Text == "")
            {
                columnSet = OrganizeComponent.GetValueFromStr(txtColumnSet.Text);
                // All three column grids are resized to columnSet.Count, so GetArchParas can index
                // columns[i] for each grid row it reads.
                dgvRefresh(dgvColumnSet, new String[] { "1", "0", "0" }, columnSet.Count);
                dgvRefresh(dgvColumnCoping, new String[] { "5" }, columnSet.Count);
                dgvRefresh(dgvColumnCrossBeam, new String[] { "" }, columnSet.Count);
                pictureBox1.Invalidate();
            }
        }
        #endregion
        #region 拱圈横系梁

        private void txtArchCrossBeamSet_TextChanged(object sender, EventArgs e)
        {
            if (RegularJudge.IsValidString(txtArchCrossBeamSet.Text, OrganizeComponent.ArrangePattern) || txtArchCrossBeamSet.Text == "")
            {
                // No grid depends on this list; only the stored values change and picture 4
                // repaints.
                archCrossBeamSet = OrganizeComponent.GetValueFromStr(txtArchCrossBeamSet.Text);
                pictureBox4.Invalidate();
            }
        }

        #endregion
        #endregion

        public override void frm_HelpButtonClicked(object sender, EventArgs e)
        {
            // Each branch opens QLCP.chm from the executable's folder at the index keyword for the
            // selected tab. Any tab not listed gets the general form keyword.
            String filePath;
            if (tabControl1.SelectedTab == tabPage1)
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱拱圈布置");
            }
            else if (tabControl1.SelectedTab == tabPage2)
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱吊杆");
            }
            else if (tabControl1.SelectedTab == tabPage3)
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱立柱");
            }
            else if (tabControl1.SelectedTab == tabPage7)
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱横系梁");
            }
            else if (tabControl1.SelectedTab == tabPage6)
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱盖梁");
            }
            else if (tabControl1.SelectedTab == tabPage4)
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱推力墩");
            }
            else if (tabControl1.SelectedTab == tabPage5)
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱桥面系");
            }
            else
            {
                filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱界面");
            }
        }

        private void frmManyMidArchs_KeyDown(object sender, KeyEventArgs e)
        {
            // Only F1 is handled. The tab-to-keyword mapping repeats the one in
            // frm_HelpButtonClicked, so a change to one must be made in both.
            if (e.KeyCode == Keys.F1)
            {
                String filePath;
                if (tabControl1.SelectedTab == tabPage1)
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱拱圈布置");
                }
                else if (tabControl1.SelectedTab == tabPage2)
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱吊杆");
                }
                else if (tabControl1.SelectedTab == tabPage3)
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱立柱");
                }
                else if (tabControl1.SelectedTab == tabPage7)
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱横系梁");
                }
                else if (tabControl1.SelectedTab == tabPage6)
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱盖梁");
                }
                else if (tabControl1.SelectedTab == tabPage4)
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱推力墩");
                }
                else if (tabControl1.SelectedTab == tabPage5)
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱桥面系");
                }
                else
                {
                    filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + @"\QLCP.chm";
                    System.Windows.Forms.Help.ShowHelp(this, filePath, HelpNavigator.KeywordIndex, "中承式连拱界面");
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            // Disposes the designer's component container only on an explicit dispose, and only if
            // it was created, then lets the base form release its own resources.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
