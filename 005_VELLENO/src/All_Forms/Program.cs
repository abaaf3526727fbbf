using System;
using System.Windows.Forms;

namespace All_Forms
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            // Must run before any window is created in the application.
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new VELLENO.frmMainMDI());
        }
    }
}
