using System;
using System.Windows.Forms;

namespace Web_e_Self_Extractor
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Frm_ProgressBar());
        }
    }
}
