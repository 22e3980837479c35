/*
 * Shared helpers of the downloader: a log that never throws, the saved proxy read back into a
 * WebProxy, and one progress window at a time. GetFileSize opens the window and clears
 * ExitProcess. UpdateDownloadStatus then moves the bar in kilobytes. CloseForm drops the window,
 * and any update after that is ignored.
 */
using System;
using System.IO;
using System.Net;
using System.Windows.Forms;
using System.Xml;

namespace PatchDownloader
{
    static class GeneralModule
    {
        /// <summary>Set by the progress window's Stop button; the download loop ends on it.</summary>
        public static bool ExitProcess = false;

        /// <summary>
        /// The single open progress window; it is null before GetFileSize and after CloseForm.
        /// </summary>
        private static Frm_ProgressBar progress;

        /// <summary>The proxy settings file, written by frm_ProxySettings.</summary>
        public static string ProxySettingFile
        {
            get { return Application.StartupPath + "\\Settings\\proxySetting.xml"; }
        }

        public static void WriteLog(string msg)
        {
            // Failures to write the log are swallowed, so logging can never stop a download.
            try
            {
                File.AppendAllText(Application.StartupPath + "\\PatchDownloader.log", DateTime.Now.ToString("dd-MM-yyyy HH:mm:ss") + " " + msg + Environment.NewLine);
            }
            catch
            {
            }
        }

        /// <summary>Fills the proxy from the saved settings; false when none is set.</summary>
        public static bool GetProxyConfigDetails(ref WebProxy wp)
        {
            if (!File.Exists(ProxySettingFile))
            {
                return false;
            }
            XmlDocument doc = new XmlDocument();
            doc.Load(ProxySettingFile);
            string name = doc.SelectSingleNode("root/name").InnerText;
            int port;
            // A port that does not parse stays 0. Like an empty name, that makes the method return
            // false and no proxy is used; for example, port "abc" gives false.
            int.TryParse(doc.SelectSingleNode("root/port").InnerText, out port);
            if (name.Trim() == "" || port <= 0)
            {
                return false;
            }
            wp = new WebProxy(name, port);
            // Credentials are set only for a non-empty user name; password and domain are read
            // only in that case.
            string user = doc.SelectSingleNode("root/username").InnerText;
            if (user != "")
            {
                wp.Credentials = new NetworkCredential(user, doc.SelectSingleNode("root/password").InnerText, doc.SelectSingleNode("root/domain").InnerText);
            }
            return true;
        }

        /// <summary>Shows the progress window for a download of totalMB, doneMB of which are already here.</summary>
        public static void GetFileSize(int doneMB, int totalMB)
        {
            // Cleared here so that a Stop pressed during an earlier download does not end this
            // one.
            ExitProcess = false;
            progress = new Frm_ProgressBar();
            // The bar counts kilobytes. Max keeps the maximum at 1 for a size of 0 MB, and Min
            // stops the value passing it: 3 MB done of 2 MB gives 2048 of 2048.
            progress.PBar.Maximum = Math.Max(1, totalMB * 1024);
            progress.PBar.Value = Math.Min(progress.PBar.Maximum, doneMB * 1024);
            progress.Label1.Text = "";
            progress.Show();
            // Lets the window paint before the caller goes on with its download.
            Application.DoEvents();
        }

        public static void UpdateDownloadStatus(string status, int kb)
        {
            // With no window, as before GetFileSize or after CloseForm, an update does nothing.
            if (progress == null)
            {
                return;
            }
            progress.Label1.Text = status;
            progress.PBar.Value = Math.Min(progress.PBar.Maximum, kb);
            progress.Refresh();
        }

        public static void CloseForm()
        {
            if (progress != null)
            {
                progress.Close();
                // Cleared so that a second CloseForm, or any later update, finds no window.
                progress = null;
            }
        }
    }
}
