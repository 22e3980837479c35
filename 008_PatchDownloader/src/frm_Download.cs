/*
 * Lets the user pick a patch and download it, then extracts it and hands the extracted file to
 * PatchUpdater.exe. On load, the form asks a web service for the patch list, trying up to three
 * times. It binds that list to the combo box and can preselect a default item that triggers an
 * automatic download. StartDownload(object, EventArgs) checks the URL with a HEAD request, then
 * branches on the OnlyDownloadPatch setting. "N" downloads through the PAD class and exits the
 * process after launching the updater. Any other value starts tim_Setup, whose tick streams the
 * file with resume support through the string overload of StartDownload.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Net;
using WebtelDownload.Core.Extensions;
using WebtelDownload.Extension.Protocols;
using System.IO;
using System.Diagnostics;
using Ionic.Zip;

namespace PatchDownloader
{
    public partial class frm_Download : Form
    {

        /// <summary>
        /// Folder under the startup path. It is deleted and recreated before each extraction, so it
        /// only ever holds the current patch's contents.
        /// </summary>
        readonly string MainFolderName = "WebtelPatch";
        int total = 0;
        Stream stream;
        FileStream stmWriter;
        List<IExtension> extensions;
        string PatchFile = "";
        string progressFile = "";
        WebClient client;
        /// <summary>
        /// Default patch name set by SendOption. It is empty unless SendOption runs before Load,
        /// and when empty, no preselection or auto-download happens.
        /// </summary>
        string DefItem = "";
        /// <summary>
        /// Value of the OnlyDownloadPatch app setting. Exactly "N" selects the PAD download path,
        /// and anything else selects the resumable streaming path.
        /// </summary>
        string OnlyDownload = "";
        System.Data.DataTable dt = new System.Data.DataTable();

        /// <summary>
        /// Constructor
        /// </summary>
        public frm_Download()
        {
            InitializeComponent();
        }

        /// <summary>
        /// On form load event
        /// </summary>
        private void frm_Download_Load(object sender, EventArgs e)
        {            
            // A failure while building the extension list is only shown in a message box, and
            // loading carries on.
            try
            {             
                GeneralModule.WriteLog("Initializing download extensions");
                extensions = new List<IExtension>();
                GeneralModule.WriteLog("Adding protocol extension");
                extensions.Add(new HttpFtpProtocolExtension());
                GeneralModule.WriteLog("Download extensions initialized");
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
            GeneralModule.WriteLog("Reading configuration");
            // The OnlyDownloadPatch key must exist, because a missing key yields null and ToString
            // then throws outside any try block.
            OnlyDownload = System.Configuration.ConfigurationManager.AppSettings["OnlyDownloadPatch"].ToString();
            GeneralModule.WriteLog("Configuration read");
            int i = 0;
            System.Data.DataSet ds = new System.Data.DataSet();
            string tableMessage = "Tables : ";
            int tableCount = ds.Tables.Count;
            GeneralModule.WriteLog(tableMessage + tableCount.ToString());
            // Retries the service call up to three times and stops as soon as a DataSet with at
            // least one table comes back. Exceptions are swallowed so that the next attempt still
            // runs.
            while (i < 3 && ds.Tables.Count < 1)
            {
              i++;
              GeneralModule.WriteLog("Connection attempt " + i.ToString() + " ...");
              PatchDownloader.com.lansavia.www.Service1 service = new PatchDownloader.com.lansavia.www.Service1();
              PatchDownloader.com.lansavia.www.AuthHeader header = new PatchDownloader.com.lansavia.www.AuthHeader();
              header.UserName = "<username>";
              header.Password = "<password>";
              service.AuthHeaderValue = header;
              try
              {
                  ds = service.BindPatchProductMaster();
              }
              catch (Exception)
              {
              }
            }
            // After three failed attempts the whole process ends with exit code 0, so the form
            // never appears without a patch list.
            if (ds.Tables.Count < 1)
            {
                MessageBox.Show("Unable to connect to server."+Environment.NewLine+"Please Check your internet connection or Internet Proxy Settings!", "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                Environment.Exit(0);
            }
            // The display column shows the version name, and the value column holds the download
            // URL that every download path reads through SelectedValue.
            cmb_patch.DataSource = ds.Tables[0];
            cmb_patch.DisplayMember = "version_filename";
            cmb_patch.ValueMember = "patch_file_path";

            if (DefItem.Trim() !="")
	        {
                // Single quotes are doubled so the DataTable.Select filter literal stays valid;
                // for example, a'b becomes a''b. This check uses similar_patchname, while the loop
                // below matches on version_filename.
                if (ds.Tables[0].Select("similar_patchname='" + DefItem.Replace("'", "''") + "'").Length > 0)
                {
                    foreach (System.Data.DataRowView drv in cmb_patch.Items)
                    {
                        if (drv.Row["version_filename"].ToString().ToLower().Trim() == DefItem.Trim().ToLower())
                        {
                            cmb_patch.SelectedItem = drv;
                            break;
                        }
                    }
                    // The combo text equals DefItem only if the loop found a matching row, so
                    // auto-download starts only for an exact, case-insensitive match.
                    if (cmb_patch.Text.ToLower().Trim() == DefItem.ToLower().Trim())
                    {
                        tim_Auto_Download.Enabled = true;
                    }
                }
	        }
  
        }
        /// <summary>
        /// Sends a HEAD request and returns true only for status 200. GetResponse throws on error
        /// statuses and network failures, and this method logs those and returns false instead of
        /// rethrowing.
        /// </summary>
        private bool UrlExists(string url)
        {
            try
            {
                HttpWebRequest request = WebRequest.Create(url) as HttpWebRequest;
                request.Method = "HEAD";
                HttpWebResponse response = request.GetResponse() as HttpWebResponse;
                response.Close();
                return response.StatusCode == HttpStatusCode.OK;
            }
            catch (Exception ex)
            {
                GeneralModule.WriteLog("Error in 'UrlExists' Function with Patch Download URL"+Environment.NewLine+ex.Message+Environment.NewLine+ url);
                return false;
            }
        }

       

        /// <summary>
        /// Method to start Download of Selected Patch
        /// </summary>
        private void StartDownload(object sender, EventArgs e)
        {
            // Handler for the Download button and for the auto-download timer. Both sender and e
            // are ignored, so null arguments are fine.
            try
            {
                if (UrlExists(cmb_patch.SelectedValue.ToString()))
                {
                    if (OnlyDownload == "N")
                    {
                        String fileName = cmb_patch.SelectedValue.ToString().Substring(cmb_patch.SelectedValue.ToString().LastIndexOf('/') + 1).Replace("exe", "zip");
                        GeneralModule.WriteLog("Exe=>"+fileName);
                        WebtelDownload.Core.Constants.BatchCompleted = false;
                        WebtelDownload.Core.PAD pad = new WebtelDownload.Core.PAD(cmb_patch.SelectedValue.ToString(), Application.StartupPath+"\\Files\\");
                        this.Enabled = false;
                        // Called with the .tmp name. The BatchCompleted flag is reset just before
                        // this call and read right after it to decide whether the .tmp file is
                        // renamed to the final zip name.
                        pad.Abort(fileName + ".tmp");
                        GeneralModule.WriteLog("Complete==" + WebtelDownload.Core.Constants.BatchCompleted.ToString());
                        if (WebtelDownload.Core.Constants.BatchCompleted)
                        {
                            // An older zip with the same name is removed first, because File.Move
                            // throws if the target already exists.
                            if (File.Exists(Application.StartupPath + "\\Files\\" + fileName))
                            {
                                File.Delete(Application.StartupPath + "\\Files\\" + fileName);
                            }
                            File.Move(Application.StartupPath + "\\Files\\" + fileName + ".tmp", Application.StartupPath + "\\Files\\" + fileName);
                        }
                        else
                        {
                            GeneralModule.WriteLog("Download process Failed!!");
                            return;
                        }
                        /* code to delete backup folder earlier available */
                        if (Directory.Exists(Application.StartupPath + "\\" + MainFolderName))
                        {
                            Directory.Delete(Application.StartupPath + "\\" + MainFolderName,true);
                        }
                        /* code to delete backup folder earlier available */
                        /* code to create main folder */
                        System.IO.Directory.CreateDirectory(Application.StartupPath + "\\" + MainFolderName);

                        /* code to create main folder */
                        ZipFile zip = new ZipFile(Application.StartupPath + "\\Files\\" + fileName);
                        try
                        {
                            foreach (ZipEntry file in zip)
                            {
                            }
                        }
                        catch (Exception)
                        {
                        }
                        // Extracts into the freshly recreated MainFolderName folder, so files from
                        // a previous patch cannot be matched below.
                        zip.ExtractAll(Application.StartupPath + "\\" + MainFolderName);
                        GeneralModule.CloseForm();
                        // Started Patch update executable File
                      
                        foreach (string files in Directory.GetFiles(Application.StartupPath + "\\" + MainFolderName))
                        {                  
                            // Cutting the last four characters removes ".zip". For Patch_5.zip,
                            // any extracted path containing "patch_5" starts the updater, with
                            // that path as its quoted argument.
                            if (files.ToLower().Trim().Contains(fileName.ToLower().Trim().Substring(0, fileName.Trim().Length - 4)))
                            {
                                GeneralModule.WriteLog("Starting patch updater");
                                Process p = new Process();
                                p.StartInfo.Arguments = "\"" + files + "\"";
                                p.StartInfo.FileName = Path.Combine(Application.StartupPath, "PatchUpdater.exe");
                                p.Start();
                                // The process ends right after the updater starts, so the updater
                                // runs alone.
                                Environment.Exit(0);
                                break; 
                            }                     
                        }
                        // Reached only when no extracted file matched the patch name.
                        this.Enabled = true;
                        // Started Patch update executable File
                    }
                    else
                    {
                        // Defers the streaming download to the tim_Setup tick, which runs
                        // btn_Setup_Click.
                        tim_Setup.Enabled = true;
                    }
                }
                else
                {
                    // Closes the progress form before the message box when the HEAD check fails.
                    GeneralModule.CloseForm();
                    MessageBox.Show("Patch detail Contains Invalid File!", "Webtel ERP Updater!");
                }
            }
            catch (Exception ex)
            {
                GeneralModule.CloseForm();
                GeneralModule.WriteLog("Error : " + ex.Message);
            }
        }
        /// <summary>
        /// Must be called before the form loads, because Load is the only place DefItem is read.
        /// </summary>
        public void SendOption(string DefItem)
        {
            this.DefItem = DefItem;
        }

        /// <summary>
        /// Streams sourceURL into destinationPath on the UI thread. It resumes from the current
        /// file length when the file already exists, then renames, extracts and launches the
        /// updater without exiting.
        /// </summary>
        private void StartDownload(string sourceURL, string destinationPath)
        {

            this.Enabled = false;
            // With the tim_Setup caller, destinationPath ends in .zip.progress. For example,
            // Patch_5.zip.progress gives Patch_5.exe.progress as the rename target.
            string FileName = destinationPath.Replace(".zip", ".exe");            
            long startPoint = 0;

            int bufferSize = 2048 * 10;
            long fileLength = 0;
            FileStream fileStream = null;

            if (File.Exists(destinationPath))
            {
                FileInfo fi = new FileInfo(destinationPath);
                fileLength = fi.Length;
            }
           
            // A non-empty partial file is opened for append so new bytes continue after the old
            // ones. Otherwise the file is created or truncated.
            if (fileLength > 0) // it means file exists
            {
                fileStream = new FileStream(destinationPath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite);
            }
            else
            {
                fileStream = new FileStream(destinationPath, FileMode.Create, FileAccess.Write, FileShare.ReadWrite);

            }
            WebProxy wp = new WebProxy();
            bool IsProxy = GeneralModule.GetProxyConfigDetails(ref wp);
            System.Net.HttpWebRequest Myrequest = null;
            System.Net.HttpWebResponse Myresponce = null;

            #region "old code"

            Myrequest =
              (System.Net.HttpWebRequest)WebRequest.Create(sourceURL);
            if (IsProxy)
            {
                Myrequest.Proxy = wp;
            }
            // Asks the server only for bytes from the current length onward. A length above
            // int.MaxValue makes Convert.ToInt32 throw.
            Myrequest.AddRange(Convert.ToInt32(fileLength));
            Stream ns = null;
            Myresponce = (System.Net.HttpWebResponse)Myrequest.GetResponse();
            ns = Myresponce.GetResponseStream();
            // For a range request, ContentLength is the number of remaining bytes, so fileLength +
            // startPoint is the full size. For example, 3 MB on disk plus 7 MB remaining makes 10
            // MB.
            startPoint = Myresponce.ContentLength;

            int size = 0;
            byte[] buffer = new byte[bufferSize];
            int cnt = Convert.ToInt32(fileLength);

            // Both arguments use long integer division, so sizes are whole megabytes rounded down;
            // for example, 3.5 MB is passed as 3.
            GeneralModule.GetFileSize(Convert.ToInt32(Microsoft.VisualBasic.Conversion.Val(fileLength / (1024 * 1024))), Convert.ToInt32(Microsoft.VisualBasic.Conversion.Val((fileLength + startPoint) / (1024 * 1024))));
            string nameSetupfile;
            double mb;
            while ((size = ns.Read(buffer, 0, buffer.Length)) > 0)
            {
                // Checked once per chunk, after each read. The partial file stays on disk, so the
                // next run can resume from it.
                if (GeneralModule.ExitProcess)
                {
                    fileStream.Close();
                    fileStream.Dispose();
                    try
                    {
                        Myrequest.Abort();
                    }
                    catch (Exception ex) { }
                    try
                    {
                        Myrequest = null;
                    }
                    catch (Exception ex)
                    {
                    }

                    try { Myresponce.Close(); }
                    catch (Exception ex) { }

                    try
                    {
                        Myresponce = null;
                    }
                    catch (Exception ex)
                    {
                    }

                    GeneralModule.CloseForm();
                    this.Enabled = true;
                    MessageBox.Show("Download process aborted!");
                    return;
                }
                // Pumps window messages so the progress form's Stop button can run while this loop
                // holds the UI thread.
                Application.DoEvents();
                cnt += size;
                // Division by Math.Pow gives a double, so 5,242,880 bytes shows as 5.00.
                mb = Microsoft.VisualBasic.Conversion.Val(cnt / (Math.Pow(1024, 2))); // setting progress message value
                string downloadedText = mb.ToString("0.00");
                mb = Microsoft.VisualBasic.Conversion.Val(
                    ((fileLength) + (startPoint))
                    / (Math.Pow(1024, 2)));
                // The progress value is the byte count divided by 1024 with integer division,
                // giving kilobytes; for example, 20,480 bytes gives 20.
                GeneralModule.UpdateDownloadStatus(downloadedText + " of " + mb.ToString("0.00") + " MB Downloaded...", Convert.ToInt32(
                    Microsoft.VisualBasic.Conversion.Val(cnt / (1024))
                        ));
                fileStream.Write(buffer, 0, size);
            }
            #endregion
            fileStream.Close(); fileStream.Dispose();
            GeneralModule.CloseForm();
            try
            {
                // Set once the stream is fully read, so the completed .progress file is renamed to
                // its target name.
                WebtelDownload.Core.Constants.BatchCompleted = true;
                if (WebtelDownload.Core.Constants.BatchCompleted)
                {
                    if (File.Exists(FileName))
                    {
                        File.Delete(FileName);
                    }
                    File.Move(destinationPath, FileName);
                }
                // Errors from the rename and the folder delete are swallowed by the empty catch,
                // and extraction still runs afterwards.
                if (Directory.Exists(Application.StartupPath + "\\" + MainFolderName))
                {
                    Directory.Delete(Application.StartupPath + "\\" + MainFolderName,true);
                }
            }
            catch { }
            System.IO.Directory.CreateDirectory(Application.StartupPath + "\\" + MainFolderName);
            new ZipFile(FileName).ExtractAll(Application.StartupPath + "\\" + MainFolderName);
            #region "start setup"
            // GetFileNameWithoutExtension strips only the last extension. Patch_5.exe.progress
            // gives patch_5.exe as the text searched for in the extracted file paths.
            nameSetupfile = new System.IO.FileInfo(FileName).Name;
            // Starts the updater for the first matching file only. Unlike the PAD path, this
            // process keeps running.
            foreach (string file in Directory.GetFiles(Application.StartupPath + "\\" + MainFolderName))
            {
                if (file.ToLower().Trim().Contains(Path.GetFileNameWithoutExtension(nameSetupfile).ToLower().Trim()))
                {
                    Process p = new Process();
                    p.StartInfo.Arguments = "\"" + file + "\"";
                    p.StartInfo.FileName = Path.Combine(Application.StartupPath, "PatchUpdater.exe");
                    p.Start();

                    break;
                }
            }
            #endregion
            this.Enabled = true;


        }

       

        /// <summary>
        /// Shared by the Exit button and the Exit menu item, and it ends the process immediately.
        /// </summary>
        private void btn_Exit_Click(object sender, EventArgs e)
        {
            Environment.Exit(0);

        }

        /// <summary>
        /// Tick handler for tim_Setup. It disables the timer first, so each enabling produces
        /// exactly one download.
        /// </summary>
        private void btn_Setup_Click(object sender, EventArgs e)
        {
            tim_Setup.Enabled = false;
            string fileName = cmb_patch.SelectedValue.ToString().Substring(cmb_patch.SelectedValue.ToString().LastIndexOf('/') + 1).Replace("exe", "zip");
            // The Files folder must exist before the FileStream in the string overload of
            // StartDownload creates or appends to the .progress file.
            Directory.CreateDirectory(Application.StartupPath + "\\Files");
            StartDownload(cmb_patch.SelectedValue.ToString(), Application.StartupPath + "\\Files\\" + fileName + ".progress");            
        }

        private void btn_proxy_settings_Click(object sender, EventArgs e)
        {
            // Shown modally, so the proxy settings are saved before the next request reads them
            // through GetProxyConfigDetails.
            new frm_ProxySettings() { StartPosition = FormStartPosition.CenterScreen }.ShowDialog();
            
        }

        /// <summary>
        /// Disables itself before calling the button handler, so the automatic download runs only
        /// once.
        /// </summary>
        private void tim_Auto_Download_Tick(object sender, EventArgs e)
        {
            tim_Auto_Download.Enabled = false;
            StartDownload((object)null, null);
        }
    }
}
