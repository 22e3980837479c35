/*
 * Static helpers shared by the form and the installer: a log writer, zip testing and extraction,
 * and version detection through an external IdentifyFramework.exe. They also enable the inbuilt
 * framework through an elevated netfx.bat, kill processes by name, and keep a per-user registry
 * marker for 4.5. Most helpers swallow exceptions and report failure through their return value or
 * a log line instead of throwing. The marker lives at HKCU\Software\fwInstalled, value Framework =
 * "4.5"; SetInstallation_InRegistry writes it and IsfwAlreadyInstalled reads it.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using Ionic.Zip;
using System.Diagnostics;
using Microsoft.Win32;

namespace Installer_DotNet4_5
{
    class utilcls
    {
       /// <summary>
       /// Set in the static constructor, so the empty initial value is replaced before any helper
       /// uses it.
       /// </summary>
       internal static readonly string CommonLogFile = string.Empty;
        static utilcls()
        {
            CommonLogFile = Application.StartupPath + @"\startFw.txt";
        }
       /// <summary>
       /// Starts as corrupt, so a path containing "Procedures", an unopenable file and any
       /// exception all count as corrupt. Only a passing TestArchive(true), which also checks entry
       /// data, clears it.
       /// </summary>
       internal static bool IsZipCorrepted(string PhysicalPath)
        {
            bool CooruptedFile = true;
            if (!PhysicalPath.Contains("Procedures"))
            {
                try
                {
                    ICSharpCode.SharpZipLib.Zip.ZipFile zfile = new ICSharpCode.SharpZipLib.Zip.ZipFile(PhysicalPath);
                    CooruptedFile = !zfile.TestArchive(true);
                    zfile.Close();

                }
                catch { }
            }
            return CooruptedFile;
        }
       /// <summary>
       /// Extracts each entry beside the zip, overwriting silently. It skips existing directories,
       /// and existing files named with "40" or "45" whose length equals that name's fixed size. A
       /// name containing both strings is compared only with the "40" size. A failing entry sets
       /// the result to false, but extraction continues with the rest.
       /// </summary>
       internal static bool ExtractFile(string SourcePath)
       {
           bool Extracted = true;
           try
           {
               using (ZipFile zip = new ZipFile(SourcePath))
               foreach (ZipEntry entry in zip.Entries)
               {
                   if (entry.IsDirectory)
                   {
                       if (Directory.Exists(Path.GetDirectoryName(SourcePath) + @"\" + entry.FileName))
                           continue;
                   }
                   else
                   {
                       if (File.Exists(Path.GetDirectoryName(SourcePath) + @"\" + entry.FileName))
                       {
                           if (entry.FileName.Contains("40"))
                           {
                               FileInfo fi4040 = new FileInfo(Path.GetDirectoryName(SourcePath) + @"\" + entry.FileName);
                               if (fi4040.Length == 50449456)
                               {
                                   continue;
                               }
                           }
                           else if (entry.FileName.Contains("45"))
                           {
                               FileInfo fi4545 = new FileInfo(Path.GetDirectoryName(SourcePath) + @"\" + entry.FileName);
                               if (fi4545.Length == 50352408)
                               {
                                   continue;
                               }
                           }
                       }
                   }
                   try
                   {
                       entry.Extract(Path.GetDirectoryName(SourcePath), ExtractExistingFileAction.OverwriteSilently);
                   }
                   catch { Extracted = false; }
               }
           }
           catch { Extracted = false; }

           return Extracted;
       }
       /// <summary>
       /// The DNFenabled.dll flag file short-circuits to true, so later calls skip the batch while
       /// it exists. The batch runs elevated for up to 30*60*1000 = 1,800,000 ms, and a timeout or
       /// nonzero exit returns false without writing the flag.
       /// </summary>
       internal static bool EnableDefaultFrameWork(bool IsRestart)
       {
           string flagFile = Application.StartupPath + @"\DNFenabled.dll";
           if (File.Exists(flagFile))
               return true;
           
           bool success = false;
           try
           {
               string spath = Application.StartupPath + @"\netfx.bat";
               Process proc = new Process();
               proc.StartInfo.FileName = spath;
               proc.StartInfo.UseShellExecute = true;
               proc.StartInfo.Verb = "runas";
               proc.Start();
               if (!proc.WaitForExit(30 * 60 * 1000) || proc.ExitCode != 0)
                   return false;
               success = true;
               File.WriteAllText(flagFile, string.Empty);

               // With IsRestart the process exits right after requesting a restart, so the caller
               // never sees a return value in that case.
               if (IsRestart)
               {
                   MessageBox.Show("Installed .Net Framework Version is Enabled in your System. System need to restart to take the effects.\nSystem will restart with in 1 Minute.", "System Restart", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                   KillProcess("TaxServer2008");
                   KillProcess("WebeTax2008");
                   KillProcess("Web-E-TDSServer");
                   KillProcess("TDSServer.NET");
                   KillProcess("tds");
                   KillProcess("Web-e-TDS");
                   KillProcess("taxsrv");
                   KillProcess("AutoInstalled");
                   Process.Start("shutdown", "-r");
                   Environment.Exit(0);
               }

           }
           catch { }
           return success;
       }
       /// <summary>
       /// Runs the program hidden and waits up to 2 seconds, then reads output to its end, keeping
       /// the last non-blank trimmed line. More than two characters returns the first three, so
       /// "4.5.2" becomes "4.5". Otherwise the short or empty line is returned and any WerFault
       /// processes are killed.
       /// </summary>
       internal static string GetCommandOutputNew(string FileName, string Parameters)
       {
           string res = string.Empty;
           try
           {
               string tempString = string.Empty;
               Process proc = new Process();
               proc.StartInfo.FileName = FileName;
               proc.StartInfo.Arguments = Parameters;
               proc.StartInfo.RedirectStandardOutput = true;
               proc.StartInfo.UseShellExecute = false;
               proc.StartInfo.CreateNoWindow = true;
               proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
               proc.StartInfo.ErrorDialog = false;
               proc.Start();
               proc.WaitForExit(2000);
               while (!proc.StandardOutput.EndOfStream)
               {
                   tempString = proc.StandardOutput.ReadLine().Trim();
                   if (tempString.Length > 0)
                   {
                       res = tempString;
                   }
               }
               if (res.Trim().Length > 2)
               {
                   res = res.Trim().Substring(0, 3);
               }
               else
               {
                   Process[] procs = Process.GetProcessesByName("WerFault");
                   foreach (Process p in procs)
                   {
                       try
                       {
                           p.Kill();
                       }
                       catch { }
                   }
               }
           }
           catch { }
           return res;
       }
        /// <summary>
        /// Returns "0" unless the Framework folder on the system drive has a subfolder whose path
        /// contains "v4". In that case it returns IdentifyFramework.exe's result, which is empty if
        /// that program prints nothing.
        /// </summary>
        internal static string GetFrameworkInstalled()
        {
            string resVer = "0";
            string fx_pth = Path.GetPathRoot(Environment.SystemDirectory + @"\") + @"\Windows\Microsoft.NET\Framework";
            if (Directory.Exists(fx_pth))
            {
                foreach (string folder in Directory.GetDirectories(fx_pth))
                {
                    if (folder.Contains("v4"))
                    {
                        resVer = GetCommandOutputNew(Application.StartupPath + @"\IdentifyFramework.exe", string.Empty);
                        break;
                    }
                }

            }
            return resVer;
        }
        /// <summary>
        /// Gathers every version from lines containing "Microsoft .NET Framework". The phrase is
        /// removed and the rest is parsed as a double in the current culture, keeping values above
        /// zero: "Microsoft .NET Framework 4.5" yields 4.5.
        /// </summary>
        internal static List<double> GetCommandOutput(string FileName, string Parameters)
        {
            List<double> list = new List<double>();
            double ver = 0;
            try
            {
                string tempString = string.Empty;
                Process proc = new Process();
                proc.StartInfo.FileName = FileName;
                proc.StartInfo.Arguments = Parameters;
                proc.StartInfo.RedirectStandardOutput = true;
                proc.StartInfo.UseShellExecute = false;
                proc.StartInfo.CreateNoWindow = true;
                proc.Start();
                proc.WaitForExit();
                while (!proc.StandardOutput.EndOfStream)
                {
                    tempString = proc.StandardOutput.ReadLine();
                    if (tempString.Contains("Microsoft .NET Framework"))
                    {
                        ver = 0;
                        tempString = tempString.Replace("Microsoft .NET Framework", "").Trim();
                        double.TryParse(tempString, out ver);
                        if (ver > 0)
                        {
                            list.Add(ver);
                        }

                    }
                }
            }
            catch { }
            return list;
        }

        /// <summary>
        /// Each call opens the file, writes one timestamped line and closes it, so no handle is
        /// held between calls. Any I/O error loses that message silently.
        /// </summary>
        internal static void WriteLog(string FileName, string Msg, bool Append)
        {
            try
            {
                StreamWriter sw = new StreamWriter(FileName, Append);
                sw.WriteLine(Msg + " at " + DateTime.Now.ToString("dd-MM-yyyy hh:mm:ss tt"));
                sw.Flush();
                sw.Close();
                sw.Dispose();
            }
            catch { }

        }
        /// <summary>
        /// Kills every running process with the given name. A process that cannot be killed is
        /// skipped, and the rest are still tried.
        /// </summary>
        internal static void KillProcess(string ProcessName)
        {
            try
            {
                Process[] procs = Process.GetProcessesByName(ProcessName);
                if (procs.Length > 0)
                {
                    foreach (Process p in procs)
                    {
                        try
                        {
                            p.Kill();
                        }
                        catch { }
                    }
                }
            }
            catch { }
        }

        /// <summary>
        /// Checks only that the per-user .webgst class key exists; nothing inside it is read.
        /// </summary>
        internal static bool IsGSTInstalled()
        {
            bool found = false;
            try
            {
                RegistryKey rkey = Registry.CurrentUser.OpenSubKey(@"Software\Classes\.webgst");
                if (rkey != null)
                {
                    found = true;
                    rkey.Close();
                }
            }
            catch (Exception ex) { utilcls.WriteLog(CommonLogFile, "IsGSTInstalled Exception = " + ex.Message, true); }
            return found;
        }

        /// <summary>
        /// True only when the Framework value under HKCU\Software\fwInstalled is exactly "4.5". A
        /// missing key or value gives false.
        /// </summary>
        internal static bool IsfwAlreadyInstalled()
        {
            bool found = false;
            try
            {
                RegistryKey rkey = Registry.CurrentUser.OpenSubKey("Software\\fwInstalled");
                if (rkey != null)
                {
                    object val = rkey.GetValue("Framework");
                    rkey.Close();
                    if (val != null && val.ToString() == "4.5")
                    {
                        found = true;
                    }
                }
            }
            catch (Exception ex) { utilcls.WriteLog(CommonLogFile, "IsfwAlreadyInstalled Exception = " + ex.Message, true); }
            return found;
        }

        /// <summary>
        /// Creates the key and value only when the key is absent. An existing fwInstalled key is
        /// left as it is, whatever its Framework value.
        /// </summary>
        internal static void SetInstallation_InRegistry()
        {
            try
            {
                RegistryKey rKey_Soft = Registry.CurrentUser.OpenSubKey(@"Software");
                RegistryKey rKey_FwInstalled = rKey_Soft.OpenSubKey("fwInstalled");
                if (rKey_FwInstalled == null)
                {
                    using (RegistryKey rKey_New = Registry.CurrentUser.CreateSubKey("Software\\fwInstalled"))
                        rKey_New.SetValue("Framework", "4.5", RegistryValueKind.String);
                }
                else
                    rKey_FwInstalled.Close();
                rKey_Soft.Close();
            }
            catch (Exception ex) { utilcls.WriteLog(CommonLogFile, "SetInstallation_InRegistry Exception = " + ex.Message, true); }
        }

    }

}
