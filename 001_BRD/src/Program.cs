/*
 * Starts the Windows Forms application: it turns on visual styles, sets the text rendering default
 * and runs a BrModel form as the main window, with the same steps whether or not command-line
 * arguments are passed.
 */
using System;
using System.Windows.Forms;

namespace BRD
{
    static class Program
    {
        /// <summary>
        /// 应用程序的主入口点。
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            if (args != null && args.Length > 0)
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                Application.Run(new BrModel());
            }
            else
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                Application.Run(new BrModel());
            }
        }
    }
}
