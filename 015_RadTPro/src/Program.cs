using System;
using System.Windows.Forms;

namespace RadTPro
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
            // Must run before the first window is created, or WinForms throws.
            Application.SetCompatibleTextRenderingDefault(false);
            new Interface();
            Application.Run(Interface.Platform);
        }
    }
}
