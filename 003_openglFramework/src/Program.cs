/*
 * Declares the STA entry point for Windows Forms; Main's body is empty.
 */
using System;
using System.Windows.Forms;

namespace openglFramework
{
    static class Program
    {
        /// <summary>
        /// 应用程序的主入口点。
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
        }
    }
}
