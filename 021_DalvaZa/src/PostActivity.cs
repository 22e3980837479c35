/*
 * Keeps a plug-in DLL current and then calls into it by reflection. The constructor first runs
 * UpdateDll, which compares a decimal version stored next to the DLL with one fetched from a main
 * or backup update host, and on a newer version downloads a zip into the shared Temp folder,
 * unpacks it and copies the DLL and its version file into the product folder. Only after that does
 * it load the DLL and create the named class, so CallMethod always runs whatever copy ended up on
 * disk. DownloadDll, Unzip and IsInternetAvailable are the helpers behind those steps, all logging
 * through WriteLog and reading proxy details through getproxySetting.
 */
using Ionic.Zip;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Threading;
using BrasatiaDownload;
using BrasatiaDownload.Core;
using BrasatiaDownload.Core.Extensions;
using BrasatiaDownload.Ext.Protocols;
using BrasatiaDownload.Extension.Protocols;

namespace DalvaZa
{
    /// <summary>
    /// Every path is built from the application base directory, so the product folder, Temp,
    /// Settings and the log file all sit beside the running executable.
    /// </summary>
    public class PostActivity
    {
        /// <summary>
        /// Assembly loaded from the product folder; stays null when no DLL is there after the
        /// update attempt.
        /// </summary>
        private Assembly pAssembly;

        /// <summary>
        /// Instance created from ClassName; null if the DLL was missing or the assembly has no such
        /// type.
        /// </summary>
        public object OBJ = null;

        /// <summary>
        /// Type used to look up methods in CallMethod; null under the same conditions as OBJ.
        /// </summary>
        private Type classType = null;

        /// <summary>
        /// Rebuilt with a fresh list on every DownloadDll call.
        /// </summary>
        private List<IExtension> extensions;

        /// <summary>
        /// The update runs before the existence check, so a first run with no local DLL can still
        /// load one if the download succeeds; its result is ignored and a failed update simply
        /// loads the older copy.
        /// </summary>
        public PostActivity(string DllName,string ClassName,string ProductName)
        {
            UpdateDll(DllName, ProductName);
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + ProductName + "//" + DllName + ".dll"))
            {
                // Assembly.LoadFile keeps the file in use for the rest of the process, which is
                // why UpdateDll has a fallback when the installed DLL cannot be deleted.
                pAssembly = Assembly.LoadFile(AppDomain.CurrentDomain.BaseDirectory + ProductName + "//" + DllName + ".dll");
                OBJ = pAssembly.CreateInstance(ClassName);
                classType = pAssembly.GetType(ClassName);
            }
        }
        /// <summary>
        /// Looks the method up by name only, so overloads are not told apart; a missing method, an
        /// ambiguous overload, a null classType or an exception thrown inside the method all end in
        /// the catch and give null.
        /// </summary>
        public object CallMethod(string MethodName, object[] Parameters)
        {
            try
            {
                return classType.GetMethod(MethodName).Invoke(OBJ, Parameters);
            }
            catch (Exception ex)
            {

            }
            // A void method or one that returns null also ends here with null, so callers cannot
            // tell a failure from an empty result.
            return null;
        }
        /// <summary>
        /// Returns true only when a newer version was found, downloaded, unpacked and installed; an
        /// equal or older remote version, any failed download or any unexpected exception gives
        /// false.
        /// </summary>
        public bool UpdateDll(string DllName, string ProductName)
        {
            bool DownloadStatus = false;
            WriteLog("Start Update");
            decimal oldversion;
            // Zero stands for unknown: a missing or unreadable local version file leaves
            // oldversion at zero, so any positive remote version triggers an install.
            oldversion = 00.00000M;
            decimal newversion;
            // If neither host yields a readable version, newversion stays zero and the comparison
            // below skips the update.
            newversion = 00.00000M;
            bool UseBackupDll = false;
            try
            {
                if (!Directory.Exists(AppDomain.CurrentDomain.BaseDirectory + ProductName))
                {
                    Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory + ProductName);
                }
                if (!Directory.Exists(@AppDomain.CurrentDomain.BaseDirectory + "Temp"))
                {
                    Directory.CreateDirectory(@AppDomain.CurrentDomain.BaseDirectory + "Temp");
                }
                // Removes a leftover zip so the later download cannot be mistaken for success by
                // DownloadDll's File.Exists check.
                if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".zip"))
                {
                    try
                    {
                        File.Delete(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".zip");
                    }
                    catch (Exception ex)
                    {

                    }
                }
                if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\Version.ini"))
                {
                    try
                    {
                        // Parsed with Convert.ToDecimal in the current culture, so the file must
                        // hold a plain number such as 1.25.
                        oldversion = Convert.ToDecimal(File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\Version.ini"));
                    }
                    catch
                    {

                    }
                }
                // The temp version file is cleared before downloading so a stale copy cannot pass
                // as the fresh remote version.
                if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"))
                {
                    try
                    {
                        File.Delete(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini");
                    }
                    catch
                    {

                    }
                }
                string DownloadURL = "http://liveupdate.updates-main.example/liveupdate/BrasatiaPost/" + ProductName + "/Version.txt";
                WriteLog("DownloadURL = " + DownloadURL);
                // DownloadDll reports success purely by the target file existing afterwards.
                if (DownloadDll(DownloadURL, AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"))
                {
                    if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"))
                    {
                        try
                        {
                            newversion = Convert.ToDecimal(File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"));
                        }
                        catch
                        {

                        }
                    }
                }
                else
                {
                    // Remembering the fallback makes the zip download below come from the same
                    // host that supplied the version number.
                    UseBackupDll = true;
                    DownloadURL = "http://liveupdate.updates-backup.example/liveupdate/BrasatiaPost/" + ProductName + "/Version.txt";
                    WriteLog("DownloadURL = " + DownloadURL);
                    if (DownloadDll(DownloadURL, AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"))
                    {
                        if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"))
                        {
                            try
                            {
                                newversion = Convert.ToDecimal(File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"));
                            }
                            catch
                            {

                            }
                        }
                    }
                }
                WriteLog("OldVersion = " + oldversion + ",NewVersion = " + newversion);
                // Versions compare as decimals, not dotted segments: 1.10 against 1.9 is 1.10 <
                // 1.90, so 1.10 counts as older and no update happens.
                if (oldversion < newversion)
                {
                    DownloadURL = "http://liveupdate.updates-main.example/liveupdate/BrasatiaPost/" + ProductName + "/" + DllName + ".zip";
                    if (UseBackupDll)
                    {
                        DownloadURL = "http://liveupdate.updates-backup.example/liveupdate/BrasatiaPost/" + ProductName + "/" + DllName + ".zip";
                    }
                    WriteLog("DownloadURL = " + DownloadURL);
                    if (DownloadDll(DownloadURL, AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".zip"))
                    {
                        WriteLog("DownloadDll Done");
                        try
                        {
                            // Clearing the old unpacked DLL means its presence afterwards shows
                            // this unzip produced it.
                            File.Delete(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".dll");
                        }
                        catch
                        {

                        }
                        // Unzip extracts every entry into Temp, so the zip must hold the DLL at
                        // its root under the same DllName for the checks below to find it.
                        Unzip(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".zip", AppDomain.CurrentDomain.BaseDirectory + @"Temp\");
                        if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".zip"))
                        {
                            try
                            {
                                File.Delete(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".zip");
                            }
                            catch (Exception ex)
                            {

                            }
                        }
                        // The installed DLL is removed only when a replacement is actually waiting
                        // in Temp.
                        if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\" + DllName + ".dll") && File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".dll"))
                        {
                            try
                            {
                                // This delete can fail if the DLL is still held open, for example
                                // after an earlier LoadFile in this process.
                                File.Delete(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\" + DllName + ".dll");
                            }
                            catch (Exception ex)
                            {
                                WriteLog("Exception While Deleting Old dll : " + ex.Message);
                                if (!Directory.Exists(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\OldVersion\"))
                                {
                                    Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\OldVersion\");
                                }
                                else
                                {
                                    // The OldVersion folder is emptied and recreated so the move
                                    // below never collides with an earlier backup of the same
                                    // name.
                                    Directory.Delete(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\OldVersion\", true);
                                    Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\OldVersion\");
                                }
                                // An exception from this move is not caught here and falls through
                                // to the outer catch, ending the update with false.
                                File.Move(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\" + DllName + ".dll", AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\OldVersion\" + DllName + ".dll");
                            }
                        }
                        if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".dll"))
                        {
                            try
                            {
                                // Overwrite is allowed so the copy still works if the delete and
                                // move above were both skipped.
                                File.Copy(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".dll", AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\" + DllName + ".dll", true);
                            }
                            catch (Exception ex)
                            {
                                WriteLog("Exception While copy dll from temp to findlocation : " + ex.Message);
                            }
                        }
                        // The version file is copied only once both DLLs exist, so the recorded
                        // local version does not advance before the DLL is in place.
                        if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\" + DllName + ".dll") && File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\" + DllName + ".dll"))
                        {
                            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini"))
                            {
                                try
                                {
                                    File.Copy(AppDomain.CurrentDomain.BaseDirectory + @"Temp\Version.ini", AppDomain.CurrentDomain.BaseDirectory + ProductName + @"\Version.ini", true);
                                }
                                catch (Exception ex)
                                {
                                    WriteLog("Exception While copy version.ini from temp to findlocation : " + ex.Message);
                                }
                            }
                            DownloadStatus = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {

            }
            return DownloadStatus;
        }
        /// <summary>
        /// Uses a move onto the same path as a probe that throws while the file is missing or
        /// locked; it retries every second with no upper bound, so it never returns if the file
        /// never becomes available.
        /// </summary>
        public void WaitToDownloadFile(string FilePath)
        {
            while (true)
            {
                try
                {
                    File.Move(FilePath, FilePath);
                    break;
                }
                catch (Exception ex)
                {
                    WriteLog("WaitToDownloadFile Excpetion " + ex.Message);
                    Thread.Sleep(1000);
                }
            }
        }

        /// <summary>
        /// Blocks the caller for at most about 25 seconds: one second up front, up to 20 polls of
        /// 200 ms waiting for remote file information, then up to 20 one-second polls waiting for
        /// Finished or Error.
        /// </summary>
        public bool DownloadDll(string DllUrl,string DownLoadPath)
        {
            bool _DownloadStatus = false;
            try
            {
                extensions = new List<IExtension>();
                extensions.Add(new HttpFtpProtocolExtension());
            }
            catch
            {

            }

            // Without a connection no download is started and the result stays false.
            if (IsInternetAvailable())
            {
                try
                {
                    try
                    {
                        string proxyname = "";
                        int proxyport = 0;
                        string proxyusername = "";
                        string proxypassword = "";
                        string proxydomain = "";
                        getproxySetting(AppDomain.CurrentDomain.BaseDirectory, ref proxyname, ref proxyport, ref proxyusername, ref proxypassword, ref proxydomain);

                        ProxyLAN proxysetting = new ProxyLAN();
                        // A proxy is applied only when both a host name and a positive port were
                        // read; otherwise any previous proxy setting is reset.
                        if (proxyname.Length > 0 & proxyport > 0)
                        {
                            proxysetting.setProxy(proxyname, proxyport, proxyusername, proxypassword);
                        }
                        else
                        {
                            proxysetting.ResetProxy();
                        }

                        WriteLog("DownloadDll Start");
                        BrasatiaDownload.ResourceLocation resource = new BrasatiaDownload.ResourceLocation();
                        resource.URL = DllUrl;
                        // The download runs in the background; this method only polls its state
                        // afterwards.
                        Downloader downloader = BrasatiaDownload.DownloadManager.Instance.Add_BackGround(resource, null, DownLoadPath, 25, true);
                        

                        Thread.Sleep(1000);
                        int i = 0;
                        do
                        {
                            Thread.Sleep(200);
                            i++;
                        }
                        while (i != 20 && (downloader.State != DownloaderState.Finished && downloader.State != DownloaderState.Error && downloader.RemoteFileInfo == null));
                        i = 0;
                        // The second loop covers the actual transfer; if it is still running after
                        // 20 seconds the method gives up waiting without cancelling it.
                        while (i != 20 && (downloader.State != DownloaderState.Finished && downloader.State != DownloaderState.Error))
                        {
                            Thread.Sleep(1000);
                            i++;
                        }
                        WriteLog("DownloadDll Finish");
                    }
                    catch (Exception ex)
                    {
                        WriteLog("DownloadDll Error = " + ex.Message);
                    }
                    GC.Collect();
                    // Success is judged only by the file existing, so a partly written file left
                    // by a slow transfer also counts.
                    if (File.Exists(DownLoadPath))
                    {
                        _DownloadStatus = true;
                    }
                    else
                    {
                        _DownloadStatus = false;
                    }
                    WriteLog("Result DownloadStatus = " + _DownloadStatus.ToString());
                }
                catch (Exception ex)
                {
                    WriteLog("Final Exception = " + ex.Message);
                    _DownloadStatus = false;
                }
            }
            else
            {
                WriteLog("IsInternetAvailable = false");
            }
            return _DownloadStatus;
        }
        /// <summary>
        /// Retries opening the archive up to five times, one second apart; a failure on a single
        /// entry is logged and skipped without a retry, and after the fifth failed open the method
        /// returns without throwing.
        /// </summary>
        public void Unzip(string ZipFile, string DirectroryPath)
        {
            int trycount = 0;
            {
                while (true)
                {
                    try
                    {
                        ++trycount;
                        using (var zip = new ZipFile(ZipFile))
                        {
                            foreach (var e in zip.Entries)
                            {
                                try
                                {
                                    // Existing files are overwritten so an old DLL left in the
                                    // target folder does not block extraction.
                                    e.Extract(DirectroryPath, ExtractExistingFileAction.OverwriteSilently);
                                }
                                catch (Exception exp)
                                {
                                    WriteLog("Unzip Exception= " + exp.Message);
                                }
                            }
                        }
                        break;
                    }
                    catch (Exception ex)
                    {
                        WriteLog("Unzip Exception exx= " + ex.Message);
                        if (trycount >= 5)
                        {
                            break;
                        }
                        Thread.Sleep(1000);
                    }
                }
            }
        }
        /// <summary>
        /// Writes only when a file named genlog exists in the base directory, so logging is
        /// switched on by creating that file; any write error is swallowed.
        /// </summary>
        public void WriteLog(string msg)
        {
            try
            {
                if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"genlog"))
                {
                    File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory + @"logPostActivity.txt", msg + Environment.NewLine);
                }
            }
            catch
            {

            }
        }
        /// <summary>
        /// Two checks: a ping with a three-second timeout, and if that fails, downloading a small
        /// check file from the main or backup host through the configured proxy.
        /// </summary>
        public bool IsInternetAvailable()
        {
            WriteLog("Testing Net1");
            string host = "google.co.in";
            bool result = false;
            Ping p = new Ping();
            try
            {
                PingReply reply = p.Send(host, 3000);
                if (reply.Status == IPStatus.Success)
                    result = true;
            }
            catch
            {
                result = false;
            }
            finally
            {
                p.Dispose();
            }
            WriteLog("Result Testing Net1 = " + result.ToString());
            if (!result)
            {
                try
                {
                    // The check file is deleted first so only a fresh download can make the result
                    // true.
                    string tempLocation = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, @"Temp");
                    string DownLoadPath = Path.Combine(tempLocation, @"CheckNet.xml");
                    if (!Directory.Exists(tempLocation))
                    {
                        Directory.CreateDirectory(tempLocation);
                    }
                    if (File.Exists(DownLoadPath))
                    {
                        try
                        {
                            File.Delete(DownLoadPath);
                        }
                        catch
                        {

                        }
                    }
                    using (System.Net.WebClient wc = new System.Net.WebClient())
                    {
                        try
                        {
                            string proxyname = "";
                            int proxyport = 0;
                            string proxyusername = "";
                            string proxypassword = "";
                            string proxydomain = "";
                            getproxySetting(AppDomain.CurrentDomain.BaseDirectory, ref proxyname, ref proxyport, ref proxyusername, ref proxypassword, ref proxydomain);
                            // The proxy is used only with a name and a positive port; without both
                            // a user name and a password it falls back to the current Windows
                            // credentials.
                            if (!string.IsNullOrEmpty(proxyname) && proxyport > 0)
                            {
                                System.Net.WebProxy proxys = new System.Net.WebProxy("http://" + proxyname + ":" + proxyport);
                                if (!string.IsNullOrEmpty(proxyusername) && !string.IsNullOrEmpty(proxypassword))
                                {
                                    System.Net.NetworkCredential networkCredential = new System.Net.NetworkCredential(proxyusername, proxypassword);
                                    proxys.Credentials = networkCredential;
                                }
                                else
                                {
                                    proxys.Credentials = System.Net.CredentialCache.DefaultCredentials;
                                }
                                wc.Proxy = proxys;
                            }
                            try
                            {
                                // The backup host is tried only when the main host throws.
                                wc.DownloadFile("http://www.updates-main.example/LiveUpdate/CheckNet.xml", DownLoadPath);
                            }
                            catch
                            {
                                try
                                {
                                    wc.DownloadFile("http://www.updates-backup.example/LiveUpdate/CheckNet.xml", DownLoadPath);
                                }
                                catch
                                {

                                }
                            }
                        }
                        finally
                        {
                            // The using block disposes the client as well; a second Dispose is
                            // harmless.
                            if (wc != null)
                            {
                                wc.Dispose();
                            }
                        }
                        // An empty file is not accepted, so a zero-length response still counts as
                        // offline.
                        if (File.Exists(DownLoadPath) && new FileInfo(DownLoadPath).Length > 0)
                        {
                            result = true;
                        }
                    }
                }
                catch
                {

                }
            }
            return result;
        }
        /// <summary>
        /// Reads each proxy value from its own node under root; a missing node or a non-numeric
        /// port resets just that value to empty or zero, leaving the others intact.
        /// </summary>
        public void getproxySetting(string path, ref string name, ref int port, ref string uname, ref string pwd, ref string domain)
        {
            string _path = path + "\\Settings\\proxySetting.xml";
            try
            {
                if (File.Exists(_path))
                {
                    System.Xml.XmlDocument xmlFile1 = new System.Xml.XmlDocument();
                    // With no resolver set, external DTDs and entities referenced by the settings
                    // file are not fetched.
                    xmlFile1.XmlResolver = null;
                    xmlFile1.Load(_path);

                    try
                    {
                        name = xmlFile1.SelectSingleNode("root/name").InnerXml;
                    }
                    catch (Exception ex)
                    {
                        name = "";
                    }
                    try
                    {
                        port = Convert.ToInt32(xmlFile1.SelectSingleNode("root/port").InnerXml);
                    }
                    catch (Exception ex)
                    {
                        port = 0;
                    }
                    try
                    {
                        uname = xmlFile1.SelectSingleNode("root/username").InnerXml;
                    }
                    catch (Exception ex)
                    {
                        uname = "";
                    }
                    try
                    {
                        pwd = xmlFile1.SelectSingleNode("root/password").InnerXml;
                    }
                    catch (Exception ex)
                    {
                        pwd = "";
                    }
                    try
                    {
                        domain = xmlFile1.SelectSingleNode("root/domain").InnerXml;
                    }
                    catch (Exception ex)
                    {
                        domain = "";
                    }
                }
                else
                {
                    // With no settings file every value is reset, so callers always see a defined
                    // empty configuration.
                    name = "";
                    port = 0;
                    uname = "";
                    pwd = "";
                    domain = "";
                }
            }
            catch (Exception ex)
            {

            }
        }
    }
}
