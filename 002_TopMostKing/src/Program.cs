using System;
using System.Windows.Forms;

namespace TopMostKing
{
    static class Program
    {
        /// <summary>
        /// The main window, which FormRegister and the path boxes reach through this field.
        /// </summary>
        internal static FormMain fm;

        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            fm = new FormMain();
            Application.Run(fm);
        }
    }
}
