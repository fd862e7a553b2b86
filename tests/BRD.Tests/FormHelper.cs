using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;

// The forms share one main window and one message loop, so tests run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace BRD.Tests
{
    /// <summary>
    /// Opens the main window once and fills the material and section library, the way a user would
    /// before opening a design form.
    /// </summary>
    static class FormHelper
    {
        public static Material Concrete;
        public static Section Rect;

        public static BrModel Main()
        {
            if (BrModel.brm == null)
            {
                new BrModel();
                Concrete = new Material(3.25e7f, 25f, "C40", "JTG D62-2004");
                BrModel.brm.frmMS.AddMaterial(Concrete);
                Rect = new OthSectionRectAngle();
                Rect.Name = "矩形";
                BrModel.brm.frmMS.AddSection(Rect);
            }
            return BrModel.brm;
        }

        public static T Field<T>(object obj, string name)
        {
            Type t = obj.GetType();
            while (t != null)
            {
                FieldInfo f = t.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (f != null) return (T)f.GetValue(obj);
                t = t.BaseType;
            }
            throw new MissingFieldException(obj.GetType().Name, name);
        }

        /// <summary>
        /// Picks the library material and section in every grid row, as the cell drop-downs do:
        /// the tag first, then the shown name. Pier rows take the section list in cell 4.
        /// </summary>
        public static void FillGrid(DataGridView dgv, int materialCell, int sectionCell)
        {
            foreach (DataGridViewRow row in dgv.Rows)
            {
                row.Cells[materialCell].Tag = Concrete;
                row.Cells[materialCell].Value = Concrete.GetID_Name();
                if (sectionCell == 4 && dgv.Name == "dgvPierSet")
                {
                    row.Cells[4].Tag = new List<Section> { Rect, Rect, Rect };
                    row.Cells[4].Value = Rect.GetSectionType();
                }
                else
                {
                    row.Cells[sectionCell].Tag = Rect;
                    row.Cells[sectionCell].Value = Rect.GetID_Name();
                }
            }
        }

        /// <summary>
        /// Runs the form's element build directly, so a fault surfaces as an exception rather than
        /// as the message box that Confirm shows.
        /// </summary>
        public static void Build(BasicForm form)
        {
            form.basicElements = new List<BasicElement>();
            MethodInfo m = form.GetType().GetMethod("GetUnitGroupList", BindingFlags.Instance | BindingFlags.NonPublic);
            try
            {
                m.Invoke(form, null);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }
    }
}
