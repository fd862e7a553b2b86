using System.ComponentModel;
using System.Windows.Forms;
using Xunit;

namespace BRD.Tests
{
    public class ContinuousBeamTests
    {
        private static frmManyContinuous OpenDialog(string spans, string maxUL)
        {
            FormHelper.Main();
            frmManyContinuous dlg = new frmManyContinuous();
            FormHelper.Field<TextBox>(dlg, "txtSpanArrange").Text = spans;
            FormHelper.Field<TextBox>(dlg, "txtMaxUL").Text = maxUL;
            return dlg;
        }

        [Fact]
        public void ThreeSpanBeam_FillsTheArraysThatAltavelCopies()
        {
            frmManyContinuous dlg = OpenDialog("20,30,20", "5");
            DataGridView dgv = FormHelper.Field<DataGridView>(dlg, "dgvSpanSet");
            // The summary row hands its choice to every span.
            dgv.Rows[3].Cells[2].Value = FormHelper.Concrete.GetID_Name();
            dgv.Rows[3].Cells[3].Value = FormHelper.Rect.GetID_Name();
            dlg.Show();
            FormHelper.Field<Button>(dlg, "btnConfirm").PerformClick();

            Assert.True(dlg.IsOK);
            BLTData d = dlg._writeBLTData.BLTD;
            Assert.Equal(14, d.JED);            // 4 + 6 + 4 elements of at most 5 m
            Assert.Equal(0, d.FJED);
            Assert.Equal(0, d.JSCB);
            Assert.Equal(4, d.JLB);             // a support at each span end
            Assert.Equal(new[] { 1, 2, 1, 1, 1, 1 }, Row(d.JEOR, 0));
            Assert.Equal(15, d.JEOR[13, 1]);
            Assert.Equal(new float[] { 0, 0, 0, -1.2f, 5, 5, 0, -1.2f }, Row(d.SXZ, 0));
            Assert.Equal(new[] { 1, 5, 11, 15 }, new[] { d.JLBR[0, 0], d.JLBR[1, 0], d.JLBR[2, 0], d.JLBR[3, 0] });
            Assert.Equal(new[] { 1, 0, 0, 0 }, new[] { d.JLBR[0, 1], d.JLBR[1, 1], d.JLBR[2, 1], d.JLBR[3, 1] });
            Assert.Equal(new[] { 50f, -1.2f }, new[] { d.SXZ[d.JED + 2, 0], d.SXZ[d.JED + 2, 2] });   // under the deck
            Assert.Equal(0f, d.YXXJZQD);
            Assert.Equal(70f, d.YXXJZZD);
            // The 2 m x 1.2 m rectangle: full width at the bottom and at the top, no hollow.
            Assert.Equal(1, d.JS0);
            Assert.Equal(new[] { 2 }, d.JVS);
            Assert.Equal(new float[] { 2, 0, 0, 2, 1.2f, 0 }, new[] { d.SSC[0, 0], d.SSC[1, 0], d.SSC[2, 0], d.SSC[0, 1], d.SSC[1, 1], d.SSC[2, 1] });
            Assert.Equal(1, d.JM0);
            Assert.Equal(32500f, d.SEG[0, 0]);      // MPa, as ALTAVEL reads it
            Assert.Equal(25f, d.SEG[0, 2]);
            Assert.Equal(2, d.LXJH.dxdzs);
            Assert.Equal(70f, d.LXJH.xzh[1]);
        }

        [Fact]
        public void EditedSectionHeight_GivesTheElementDepths()
        {
            frmMaterialAndSection library = FormHelper.Main().frmMS;
            FormHelper.Field<ComboBox>(library, "cboxSectionType").SelectedIndex = 0;
            PropertyGrid grid = FormHelper.Field<PropertyGrid>(library, "propertyGridSection");
            TypeDescriptor.GetProperties(grid.SelectedObject)["H"].SetValue(grid.SelectedObject, 2.0f);
            FormHelper.Field<TabControl>(library, "tabControl").SelectedIndex = 1;
            library.Show();
            FormHelper.Field<Button>(library, "btnAddSection").PerformClick();
            library.Hide();
            Section deep = library.SelectedSections[library.SelectedSections.Count - 1];

            frmManyContinuous dlg = OpenDialog("20,30,20", "5");
            DataGridView dgv = FormHelper.Field<DataGridView>(dlg, "dgvSpanSet");
            dgv.Rows[3].Cells[2].Value = FormHelper.Concrete.GetID_Name();
            dgv.Rows[3].Cells[3].Value = deep.GetID_Name();
            dlg.Show();
            FormHelper.Field<Button>(dlg, "btnConfirm").PerformClick();

            BLTData d = dlg._writeBLTData.BLTD;
            Assert.Equal(new[] { -2f, -2f }, new[] { d.SXZ[0, 3], d.SXZ[d.JED, 2] });
        }

        [Fact]
        public void BadEntries_AreReportedAndNothingIsBuilt()
        {
            frmManyContinuous dlg = OpenDialog("20,x", "0");
            string error = dlg.BuildBLTData();
            Assert.Contains("跨径布置请按格式输入", error);
            Assert.Contains("最大单元长度必须为正数!", error);
            Assert.Null(dlg._writeBLTData);

            // Spans without a material or section are named by row.
            dlg = OpenDialog("20,30", "5");
            error = dlg.BuildBLTData();
            Assert.Contains("跨径设置表格:", error);
            Assert.Contains("第1行材料未输入!", error);
            Assert.False(dlg.IsOK);
        }

        private static T[] Row<T>(T[,] a, int r)
        {
            T[] row = new T[a.GetLength(1)];
            for (int k = 0; k < row.Length; k++) row[k] = a[r, k];
            return row;
        }
    }
}
