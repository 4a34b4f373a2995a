using System;
using System.Windows.Forms;

namespace ADBrowserExample
{
    /// <summary>
    /// The directory library's example: its tree beside its window, as a host joins them.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmExample());
        }
    }
}
