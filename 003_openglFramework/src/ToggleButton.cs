using System.Windows.Forms;
using System.Drawing;
using Geometry;
using OpenGL;

namespace openglFramework
{
    /// <summary>
    /// A CheckBox raw-styled that appears as a ToggleButton.
    /// When checked, ToggleButton appears sunken.
    /// </summary>
    public class ToggleButton : System.Windows.Forms.CheckBox
    {
        /// <summary>
        /// Button appearance keeps the checkbox state but draws a push button that stays pressed
        /// while checked.
        /// </summary>
        public ToggleButton()
        {
            Appearance = System.Windows.Forms.Appearance.Button;
            TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
        }
    }

}
