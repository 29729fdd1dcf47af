using System;
using System.Windows.Forms;

namespace RadGCPro
{
    static class Program
    {
        /// <summary>
        /// Главная точка входа для приложения.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            // Must be called before the first window is created, otherwise it throws.
            Application.SetCompatibleTextRenderingDefault(false);
        }
    }
}
