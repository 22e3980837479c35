using System;
using System.Configuration;
using System.Windows.Forms;
using App.Resources;

namespace tdscpcutility
{
    /// <summary>
    /// Start: fills AppSettings from the config file's appSettings, then from name=value
    /// arguments, and opens the form named by the other argument (CSIFromToDate by default).
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            string form = "CSIFromToDate";
            foreach (string key in ConfigurationManager.AppSettings.AllKeys)
            {
                AppSettings.Set(key, ConfigurationManager.AppSettings[key]);
            }
            foreach (string arg in args)
            {
                if (arg.Contains("=")) { AppSettings.Set(arg.Substring(0, arg.IndexOf('=')), arg.Substring(arg.IndexOf('=') + 1)); }
                else { form = arg; }
            }
            // As CSIFromToDate_Load does: the forms leave responses open, which hold their
            // connection under Mono, and the default limit of two would stall the third request.
            System.Net.ServicePointManager.DefaultConnectionLimit = 200;
            Application.EnableVisualStyles();
            Application.Run((Form)Activator.CreateInstance(Type.GetType("tdscpcutility." + form, true, true)));
        }
    }
}
