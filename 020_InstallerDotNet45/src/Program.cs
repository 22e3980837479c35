/*
 * Starts the installer form after logging the argument count and passing the command-line
 * arguments to the form through a static field. InstallerClass.Install runs a framework setup
 * executable elevated, with passive, no-restart switches, and waits for its exit code. When that
 * code is 5100 it retries with altered forms of the path, one of which comes from the native
 * GetShortPathName import.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Diagnostics;

namespace Installer_DotNet4_5
{
    static class Program
    {
        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        public static extern int GetShortPathName(
     [MarshalAs(UnmanagedType.LPTStr)] string path,
     [MarshalAs(UnmanagedType.LPTStr)] StringBuilder shortPath,
     int shortPathLength);
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            utilcls.WriteLog(utilcls.CommonLogFile, "Start Framework args.Length = " + args.Length, true);
            // CommandArgs must be set before Application.Run, because the form's Load handler
            // reads CommandArgs.Length and would throw on null.
            frmFrameWorkInstaller.CommandArgs = args;
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmFrameWorkInstaller());
        }
    }
    class InstallerClass
    {
        /// <summary>
        /// Returns the setup's exit code, or -1 if starting or waiting throws. A path containing
        /// neither "45" nor "40" returns 0 without running anything.
        /// </summary>
        internal int Install(string frameworkPath)
        {
            int Res = 0;
            int count = 0;
            // fileName keeps the unquoted original, so the short-path step still works from it
            // after the first retry has wrapped frameworkPath in quotes.
            string fileName = frameworkPath;
            try
            {
                if (frameworkPath.Contains("45") || frameworkPath.Contains("40"))
                {
                    while (true)
                    {
                        // The first attempt overwrites shortpath.txt and later attempts append, so
                        // the file lists only this call's attempts.
                        utilcls.WriteLog(AppDomain.CurrentDomain.BaseDirectory + @"shortpath.txt", frameworkPath, count == 0 ? false : true);
                        using (Process proc1 = new Process())
                        {
                        proc1.StartInfo.FileName = frameworkPath;
                        proc1.StartInfo.Arguments = "/passive /norestart";
                        // The runas verb requests elevation only when UseShellExecute is true.
                        proc1.StartInfo.UseShellExecute = true;
                        proc1.StartInfo.CreateNoWindow = true;
                        proc1.StartInfo.Verb = "runas";
                        proc1.Start();
                        proc1.WaitForExit();
                        Res = proc1.ExitCode;
                        }
                        utilcls.WriteLog(AppDomain.CurrentDomain.BaseDirectory + @"\ExitCode.txt", Res.ToString(), count == 0 ? false : true);
                        // Retry trace for exit code 5100: run 2 quotes the path, run 3 uses the
                        // short form of the original, and run 4 quotes that short path. After run
                        // 4, count goes to 4 and the loop breaks, so there are at most four runs.
                        if (Res == 5100 && count < 4)
                        {
                            count++;
                            if (count == 1)
                            {
                                frameworkPath = "\"" + frameworkPath + "\"";
                            }
                            else if (count == 2)
                            {
                                StringBuilder builder1 = new StringBuilder();
                                builder1.Append(fileName);
                                // The builder is seeded with the full path, and its length plus
                                // one is passed as the buffer size, which leaves room for a short
                                // form that is no longer than the original.
                                Program.GetShortPathName(fileName, builder1, builder1.Length + 1);
                                frameworkPath = builder1.ToString();
                            }
                            else if (count == 3)
                            {
                                frameworkPath = "\"" + frameworkPath + "\"";
                            }
                            else
                                break;
                        }
                        else
                            break;
                    }
                }
            }
            catch (Exception ex) { Res = -1; utilcls.WriteLog(AppDomain.CurrentDomain.BaseDirectory + @"\Exception.txt", "Install Exception : " + ex.Message, true); }
            return Res;
        }
    }
}
