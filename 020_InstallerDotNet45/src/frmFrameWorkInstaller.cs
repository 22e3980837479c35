/*
 * Drives the whole install. On load it exits at once when a registry check passes and the detected
 * framework is 4.5, and with the FrameworkEnableOnly argument it only enables the inbuilt
 * framework. Otherwise it runs the download-and-install work on a BackgroundWorker. That worker
 * enables the inbuilt framework, rechecks the version, discards a cached zip whose size or archive
 * test fails, and calls DownloadAndInstall. DownloadAndInstall downloads the zip through
 * DownloaderClass or reuses it, extracts it, and passes the first extracted file named with "45"
 * to InstallerClass. The worker finishes by calling Environment.Exit.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using Ionic.Zip;
using WebtelDownload;
using WebtelDownload.Core.Extensions;
using WebtelDownload.Extension.Protocols;
using System.Diagnostics;
using Installer_DotNet4_5.Properties;
using System.Xml;

namespace Installer_DotNet4_5
{
    public partial class frmFrameWorkInstaller : Form
    {
        /// <summary>
        /// Assigned by Main before the form exists. Load reads only its first element.
        /// </summary>
        public static string[] CommandArgs;
        private readonly string UrlDownloadFile = Settings.Default.UrlDownloadFile;
        private readonly string FolderName = "framework";
        /// <summary>
        /// Assigned in the constructor. The extraction step and the installer search both work
        /// relative to this file's folder.
        /// </summary>
        private readonly string DestinationPath = string.Empty;
        private List<IExtension> extensions;
        public frmFrameWorkInstaller()
        {
            InitializeComponent();
            // For example, a startup folder of C:\App gives
            // C:\App\framework\dotNetFx45_Full_setup.zip.
            DestinationPath = Application.StartupPath + @"\" + FolderName + @"\dotNetFx45_Full_setup.zip";
        }
        private void frmFrameWorkInstaller_KeyDown(object sender, KeyEventArgs e)
        {
            // Escape goes through Close, so the FormClosing confirmation still applies.
            if (e.KeyValue == (int)Keys.Escape)
            {
                this.Close();
            }
        }

        /// <summary>
        /// Answering No cancels the close. Yes ends the whole process with Environment.Exit, which
        /// also stops the background worker wherever it is.
        /// </summary>
        private void frmFrameWorkInstaller_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to STOP .NET Framework Installation Process?", ".NET Framework Installation Stop", MessageBoxButtons.YesNo) == DialogResult.No)
            {
                e.Cancel = true; return;
            }
            Environment.Exit(0);
        }
        private void frmFrameWorkInstaller_Load(object sender, EventArgs e)
        {
            // Quitting here needs both a registry marker (either key) and a detected version of
            // "4.5". A marker with any other version falls through to the normal flow.
            if (utilcls.IsGSTInstalled() || utilcls.IsfwAlreadyInstalled())
            {
                string fwNew = utilcls.GetFrameworkInstalled();
                if (fwNew == "4.5")
                {
                    Environment.Exit(0);
                }
            }
            // In this mode the framework is enabled with IsRestart false, so no reboot is forced.
            // The registry marker is written only if 4.5 is then detected, and nothing is
            // downloaded.
            if (CommandArgs.Length > 0 && CommandArgs[0] == "FrameworkEnableOnly")
            {
                lblProgressBar.Text = "Enabling Windows inbuilt .NET Framework";
                // DoEvents lets the label repaint, because Load runs on the UI thread while the
                // enabling batch is awaited.
                lblProgressBar.Refresh(); Application.DoEvents();
                utilcls.EnableDefaultFrameWork(false);
                Application.DoEvents();
                string fwNewer = utilcls.GetFrameworkInstalled();
                if (fwNewer == "4.5")
                {
                    utilcls.SetInstallation_InRegistry();
                }
                // The process ends inside Load, so in this mode the form is never shown.
                Environment.Exit(0);
                return;
            }
            else
            {
                // Cross-thread checks are turned off because the worker started below writes to
                // pgBar and lblProgressBar from its own thread.
                Control.CheckForIllegalCrossThreadCalls = false;
                try
                {
                    extensions = new List<IExtension>();
                    extensions.Add(new HttpFtpProtocolExtension());
                }
                catch { }
                try
                {
                    // No completion handler is attached, because DoWork ends the process itself.
                    BackgroundWorker bk = new BackgroundWorker(); bk.DoWork += new DoWorkEventHandler(bkkwDownloadAndInstall_DoWork); bk.RunWorkerAsync();
                }
                catch { }
            }
        }
        /// <summary>
        /// Runs on the BackgroundWorker thread. Enabling with IsRestart true can reboot and exit
        /// inside EnableDefaultFrameWork before any later step runs.
        /// </summary>
        public void bkkwDownloadAndInstall_DoWork(object sender, DoWorkEventArgs e)
        {
            lblProgressBar.Text = "Enabling Windows inbuilt .NET Framework";
            lblProgressBar.Refresh(); Application.DoEvents();
            utilcls.EnableDefaultFrameWork(true);
            Application.DoEvents();
            lblProgressBar.Text = "Get Framework List"; lblProgressBar.Refresh();
            // GetFrameworkInstalled returns "0" when no v4 folder exists, and otherwise the
            // helper's three-character output. Any value other than "4.5" counts as not installed.
            string fw = utilcls.GetFrameworkInstalled();
            if (fw != "4.5")
            {
                lblProgressBar.Text = "4.5 .NET Framework Is Not Installed."; lblProgressBar.Refresh(); Application.DoEvents();
                // A missing folder is created. In an existing folder, a cached zip is kept only if
                // it has exactly the expected byte count and passes the archive test. Failing
                // either check deletes the zip and the whole folder, so no cached file remains for
                // DownloadAndInstall.
                if (!Directory.Exists(Application.StartupPath + @"\" + FolderName))
                {
                    Directory.CreateDirectory(Application.StartupPath + @"\" + FolderName);
                }
                else if (File.Exists(DestinationPath))
                {
                    FileInfo fi = new FileInfo(DestinationPath);
                    if (fi.Length != 100614913 || utilcls.IsZipCorrepted(DestinationPath))
                    {
                        try
                        {
                            File.Delete(DestinationPath);
                            Directory.Delete(Application.StartupPath + @"\" + FolderName, true);
                        }
                        catch { }
                    }
                }
                DownloadAndInstall();
            }
            else
            {
                lblProgressBar.Text = "4.5 .NET Framework Found"; lblProgressBar.Refresh(); Application.DoEvents();
                // Writing the marker here lets a later launch quit early in Load, provided the
                // version check there also reports 4.5.
                utilcls.SetInstallation_InRegistry();
            }
            Environment.Exit(0);
        }
        /// <summary>
        /// Marks an existing zip as downloaded or downloads it, then extracts it. The installer is
        /// searched for only in subfolders of the zip's folder, not among files beside the zip.
        /// With a failed download or extraction, or no matching file, nothing is installed.
        /// </summary>
        private void DownloadAndInstall()
        {
            lblProgressBar.Text = "Download And Extract .NET Framework";
            pgBar.Visible = true;
            // DownloaderClass shares the form's bar and label so that it can report progress.
            DownloaderClass downloadObj = new DownloaderClass(pgBar, lblProgressBar);
            if (File.Exists(DestinationPath))
            {
                downloadObj.IsDownloaded = true;
            }
            else
            {
                downloadObj.DownloadFile(UrlDownloadFile, DestinationPath);
            }
            pgBar.Visible = false; Application.DoEvents();
            // IsDownloaded stays false only when DownloadFile returned early because no remote
            // file info arrived.
            if (downloadObj.IsDownloaded == true)
            {
                if (utilcls.ExtractFile(DestinationPath))
                {
                    lblProgressBar.Text = "Installing Framework";
                    InstallerClass obj = new InstallerClass();
                    foreach (string fDir in Directory.GetDirectories(Path.GetDirectoryName(DestinationPath)))
                    {
                        foreach (string fPath in Directory.GetFiles(fDir))
                        {
                            if (Path.GetFileName(fPath).Contains("45"))
                            {
                                lblProgressBar.Text = "Installing .Net Framework 4.5"; lblProgressBar.Refresh(); Application.DoEvents();
                                // Exit codes 0, 1641 and 3010 count as success. On success the
                                // user is warned, a fixed list of processes is killed, and
                                // shutdown -r requests a restart.
                                if (new int[] { 0, 1641, 3010 }.Contains(obj.Install(fPath)))
                                {
                                    MessageBox.Show("A .Net Framework 4.5 Version is Installed.System need to restart to take the effects. System will restart with in 1 Minute.", "System Restart", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                    utilcls.KillProcess("TaxServer2008");
                                    utilcls.KillProcess("WebeTax2008");
                                    utilcls.KillProcess("Web-E-TDSServer");
                                    utilcls.KillProcess("TDSServer.NET");
                                    utilcls.KillProcess("tds");
                                    utilcls.KillProcess("Web-e-TDS");
                                    utilcls.KillProcess("taxsrv");
                                    utilcls.KillProcess("AutoInstalled");
                                    Process.Start("shutdown", "-r");
                                }
                                // Returning here stops after the first matching file, whatever its
                                // exit code was.
                                return;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Acts only when the detected version is "4.5". It promotes a pending Liveupdate1.exe and
        /// launches Liveupdate.exe from the folder above the startup folder, and any exception is
        /// swallowed.
        /// </summary>
        private void FoundAndUpdate()
        {
            try
            {
                string fw = utilcls.GetFrameworkInstalled();
                if (fw == "4.5")
                {
                    string ApplicationPath = Application.StartupPath;
                    // Drops the last path segment, so for example C:\App\Installer becomes C:\App.
                    ApplicationPath = ApplicationPath.Substring(0, ApplicationPath.LastIndexOf(@"\"));
                    if (File.Exists(ApplicationPath + @"\Liveupdate1.exe"))
                    {
                        try
                        {
                            // Copy-then-delete replaces Liveupdate.exe with the pending file. A
                            // failure here is ignored, and the launch check below still runs.
                            File.Copy(ApplicationPath + @"\Liveupdate1.exe", ApplicationPath + @"\Liveupdate.exe", true);
                            File.Delete(ApplicationPath + @"\Liveupdate1.exe");
                        }
                        catch { }
                    }
                    if (File.Exists(ApplicationPath + @"\Liveupdate.exe"))
                    {
                        if (File.Exists(Application.StartupPath + @"\Direct.txt"))
                        {
                            File.Delete(Application.StartupPath + @"\Direct.txt");
                        }
                        utilcls.KillProcess("TaxServer2008");
                        utilcls.KillProcess("WebeTax2008");
                        Process.Start(ApplicationPath + @"\Liveupdate.exe");
                    }
                }
            }
            catch { }
        }
    }
    /// <summary>
    /// Downloads one file through DownloadManager and mirrors progress into the supplied bar and
    /// label. It repeats the download when the result fails the zip test, and IsDownloaded is the
    /// only result callers read.
    /// </summary>
    class DownloaderClass
    {

        private const string DownloadText = "{0}% Downloading Complete";
        private ProgressBar pgBar;
        private Label lblProgressBar;
        /// <summary>
        /// Starts at 0, so a new instance's label first shows "0% Downloading Complete".
        /// </summary>
        private int Percentage = 0;
        internal bool IsDownloaded = false;
        internal DownloaderClass(ProgressBar pgBar, Label lblProgressBar)
        {
            this.pgBar = pgBar;
            this.lblProgressBar = lblProgressBar;
        }
        internal void DownloadFile(string UrlDownloadFile, string DestinationPath)
        {
            lblProgressBar.Visible = true;
            lblProgressBar.Text = string.Format(DownloadText, Percentage);
            int count = 0;
            while (true)
            {
                // This global setting makes HTTP requests send their bodies without first waiting
                // for a 100-Continue reply.
                System.Net.ServicePointManager.Expect100Continue = false;
                ResourceLocation location = new ResourceLocation();
                location.URL = UrlDownloadFile;
                pgBar.Value = 0;
                // Each pass queues a fresh background download of the same URL to the same
                // destination, passing the value from GetSegement.
                Downloader downloader = DownloadManager.Instance.Add_BackGround(location, null, DestinationPath, GetSegement(), true);
                while (downloader.State != WebtelDownload.Core.DownloaderState.Ended && downloader.State != WebtelDownload.Core.DownloaderState.EndedWithError && downloader.RemoteFileInfo == null) ;
                // The spin above stops once the downloader ends or learns the remote file info. If
                // it ended without that info, the method returns with IsDownloaded still false.
                if (downloader.RemoteFileInfo == null)
                {
                    return;
                }


                // Progress is counted in kilobytes so that large sizes fit the bar's int range.
                // For example, 10,485,760 bytes gives a Maximum of 10,240.
                pgBar.Maximum = (int)(downloader.RemoteFileInfo.FileSize / 1024);
                while (true)
                {
                    try
                    {
                        pgBar.Value = (int)(downloader.Transfered / 1024);
                        pgBar.Refresh();
                        // Integer division: 5,120 of 10,240 KB gives 50. A zero Maximum or a Value
                        // beyond Maximum throws into the catch, which only checks whether the
                        // download has ended, so polling continues.
                        Percentage = (pgBar.Value * 100) / (pgBar.Maximum);
                        lblProgressBar.Text = string.Format(DownloadText, Percentage);
                        lblProgressBar.Refresh();
                        Application.DoEvents();
                        if (downloader.State == WebtelDownload.Core.DownloaderState.Ended || downloader.State == WebtelDownload.Core.DownloaderState.EndedWithError)
                        {
                            break;
                        }
                    }
                    catch
                    {
                        if (downloader.State == WebtelDownload.Core.DownloaderState.Ended || downloader.State == WebtelDownload.Core.DownloaderState.EndedWithError)
                        {
                            break;
                        }
                    }
                }

                // A corrupt result is deleted and the download repeated up to three times, four
                // downloads in all. After that, or once the zip tests good, the loop exits and the
                // file is marked downloaded.
                if (utilcls.IsZipCorrepted(DestinationPath) && count < 3)
                {
                    count++;
                    try
                    {
                        File.Delete(DestinationPath);
                    }
                    catch { }
                    continue;
                }
                else
                    break;

            }
            // Forces the bar to full so it shows completion even if the last poll saw fewer bytes.
            if (pgBar.Value != pgBar.Maximum)
            {
                pgBar.Value = pgBar.Maximum;
            }
            IsDownloaded = true;
        }
        /// <summary>
        /// Reads root/seg from settings\segment.xml in the folder above the startup folder. A
        /// missing file, a load failure or a missing node gives 5, while non-numeric text gives 0
        /// because TryParse writes 0 on failure.
        /// </summary>
        private int GetSegement()
        {
            int seg = 1;
            string path = Application.StartupPath;
            path = path.Substring(0, path.LastIndexOf(Path.DirectorySeparatorChar));
            string st_file = path + @"\settings\segment.xml";
            if (File.Exists(st_file))
            {
                try
                {
                    XmlDocument xDoc = new XmlDocument();
                    xDoc.Load(st_file);
                    int.TryParse(xDoc.SelectSingleNode("root/seg").InnerText, out seg);
                }
                catch
                { seg = 5; }
            }
            else
            {
                seg = 5;
            }

            return seg;
        }

    }
}
