using System;
using System.Windows.Forms;

namespace PatchDownloader
{
    static class Program
    {
        /// <summary>
        /// The main entry point: the patch to fetch at once may be named as the first argument.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            frm_Download frm = new frm_Download();
            if (args.Length > 0)
            {
                frm.SendOption(args[0]);
            }
            Application.Run(frm);
        }
    }
}
