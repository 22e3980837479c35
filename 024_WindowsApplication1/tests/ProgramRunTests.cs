using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using WindowsApplication1;
using Xunit;

namespace WindowsApplication1Tests
{
    /// <summary>Starts the program as a user does, in a copy of its folder, against the licence and
    /// PAN stand-ins of stubs/AdpServices (the licence service always refuses); the snapshot runs in
    /// this process, in the window the payroll route opens.</summary>
    public class ProgramRunTests : IDisposable
    {
        private readonly string bin = AppDomain.CurrentDomain.BaseDirectory;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "adp024-" + Guid.NewGuid().ToString("N"));
        private readonly AdpServices.Services standIns;
        private readonly string root;
        private Process process;

        public ProgramRunTests()
        {
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "pans.txt"), "");
            standIns = new AdpServices.Services(Path.Combine(dir, "pans.txt"));
            for (int port = new Random().Next(20000, 40000); root == null; port++)
                try { standIns.Start(port); root = "http://127.0.0.1:" + port + "/"; }
                catch (HttpListenerException) { standIns = new AdpServices.Services(Path.Combine(dir, "pans.txt")); }
            foreach (string f in Directory.GetFiles(bin).Where(f => f.EndsWith(".dll") || f.EndsWith(".exe") || f.EndsWith(".config") || f.EndsWith(".cfg")))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            string config = Path.Combine(dir, "WindowsApplication1.exe.config");
            File.WriteAllText(config, File.ReadAllText(config).Replace("http://127.0.0.1:8024/", root).Replace("http://127.0.0.1:8025/", root));
        }

        public void Dispose()
        {
            if (process != null && !process.HasExited) process.Kill();
            standIns.Stop();
            Directory.Delete(dir, true);
        }

        private void Run(params string[] args)
        {
            ProcessStartInfo psi = new ProcessStartInfo("mono", "WindowsApplication1.exe " + string.Join(" ", args.Select(a => "\"" + a + "\"")));
            psi.WorkingDirectory = dir;
            psi.UseShellExecute = false;
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            process = Process.Start(psi);
        }

        private string Log
        {
            get { return File.Exists(Path.Combine(dir, "logADP.txt")) ? File.ReadAllText(Path.Combine(dir, "logADP.txt")) : ""; }
        }

        private static bool WaitFor(Func<bool> done, int seconds)
        {
            for (int i = 0; i < seconds * 10 && !done(); i++) Thread.Sleep(100);
            return done();
        }

        [Fact]
        public void WithoutLicenceFilesTheRegistrationFormWaits()
        {
            Run();
            Assert.True(WaitFor(() => Log.Contains("Step 2"), 30));
            Assert.False(process.WaitForExit(3000));
        }

        [Fact]
        public void AutoRunStopEndsTheStart()
        {
            File.WriteAllText(Path.Combine(dir, "auto_run_stop.txt"), "");
            Run();
            Assert.True(process.WaitForExit(30000));
            Assert.Equal(255, process.ExitCode);
            Assert.False(File.Exists(Path.Combine(dir, "auto_run_stop.txt")));
        }

        [Fact]
        public void RefusedOnlineActivationRegistersNothing()
        {
            Directory.CreateDirectory(Path.Combine(dir, "Settings"));
            File.WriteAllText(Path.Combine(dir, "Settings", "RegDefault.ini"), "700123-TEST-KEY\n");
            Run();
            Assert.True(WaitFor(() => Log.Contains("Activating online"), 30));
            Assert.False(process.WaitForExit(3000));
            Assert.Equal("700123-TEST-KEY\n", File.ReadAllText(Path.Combine(dir, "Settings", "RegDefault.ini")));
            Assert.False(File.Exists(Path.Combine(dir, "FExpress.Dll")) || File.Exists(Path.Combine(dir, "ExpressDisk.Dll")));
        }

        [Fact]
        public void StatementPathWithoutLicenceIsTakenForACdKey()
        {
            // No licence file holds the machine's registration id, and the machine hash can't be
            // made here (011's hidden strings), so the key route stops before asking the service.
            Run(Path.Combine(bin, "Statement26Q.txt"));
            Assert.True(process.WaitForExit(30000));
            Assert.Contains("TDS KEY = ***", Log);
            Assert.DoesNotContain("TDS KEY Fyear", Log);
            Assert.Empty(standIns.Calls);
        }

        /// <summary>The snapshot window that the licensed and payroll routes open (Form2), given its
        /// statement path as they give it, and no licence year set; it runs here on a UI thread of this
        /// process. The figures it shows once the snapshot is done.</summary>
        private static Dictionary<string, string> Snapshot(params string[] labels)
        {
            Dictionary<string, string> shown = new Dictionary<string, string>();
            Thread ui = new Thread(() =>
            {
                Form2 snapshot = new Form2();
                System.Windows.Forms.Timer poll = new System.Windows.Forms.Timer { Interval = 200 };
                poll.Tick += (s, e) =>
                {
                    if (snapshot.Controls.Find("lbl_DelayInDeposit_Interest", true)[0].Text == "") return;
                    poll.Stop();
                    foreach (string name in labels) shown[name] = snapshot.Controls.Find(name, true)[0].Text;
                    snapshot.Close();
                };
                snapshot.Shown += (s, e) => poll.Start();
                Application.Run(snapshot);
            }) { IsBackground = true };
            ui.SetApartmentState(ApartmentState.STA);
            ui.Start();
            Assert.True(ui.Join(90000));
            return shown;
        }

        [Fact]
        public void SnapshotOfTheStatementCachesPanResults()
        {
            // The snapshot reads defaults.cfg and keeps its PAN cache beside the program, here the test host.
            string[] made = new[] { "defaults.cfg", "Info2", "logADP.txt" }.Where(n => !File.Exists(Path.Combine(Application.StartupPath, n)) && !Directory.Exists(Path.Combine(Application.StartupPath, n))).ToArray();
            File.Copy(Path.Combine(bin, "defaults.cfg"), Path.Combine(Application.StartupPath, "defaults.cfg"), true);
            SettingsBase settings = (SettingsBase)typeof(Frm_Demo).Assembly.GetType("WindowsApplication1.Properties.Settings").GetProperty("Default").GetValue(null);
            settings["WindowsApplication1_incometaxindiaefiling_itrvstatusService"] = root + "e-FilingWS/ditws";
            cls_static.filePath = Path.Combine(dir, "Statement26Q.txt");
            File.Copy(Path.Combine(bin, "Statement26Q.txt"), cls_static.filePath);
            File.WriteAllText(Path.Combine(dir, "TDSCSI.csi"), "header\n");
            File.WriteAllText(Path.Combine(dir, "pans.txt"), "BBBPB1234C ITR-V Received\n");
            string cache = Path.Combine(Application.StartupPath, "Info2", "MUMA12345B");
            try
            {
                Dictionary<string, string> shown = Snapshot("lbl_TotalFee", "lbl_ChallanAmt", "lbl_NumOfChallans", "lbl_InvalidPAN_Shortfall", "lbl_InvalidPAN_NumOfRecords", "lbl_DelayInDeduction_Interest", "lbl_DelayInDeposit_Interest");
                Assert.Equal("30000", shown["lbl_TotalFee"]);                   // 234E: 200 a day, capped at the tax
                Assert.Equal("30000", shown["lbl_ChallanAmt"]);                 // the CSI file holds neither challan
                Assert.Equal("2", shown["lbl_NumOfChallans"]);
                Assert.Equal("10000", shown["lbl_InvalidPAN_Shortfall"]);       // 20% of 100000 less 10000 deducted
                Assert.Equal("2", shown["lbl_InvalidPAN_NumOfRecords"]);
                Assert.Equal("50", shown["lbl_DelayInDeduction_Interest"]);     // 1% of 5000 for one month
                Assert.Equal("675", shown["lbl_DelayInDeposit_Interest"]);      // 1.5% a month, three months, on 5000 and 10000
                string xml = File.ReadAllText(cache).Replace("\r", "");
                Assert.Contains("<PANNo>BBBPB1234C</PANNo>\n    <IsValidPAN>true</IsValidPAN>", xml);
                Assert.Contains("<PANNo>CCCPC9999D</PANNo>\n    <IsValidPAN>false</IsValidPAN>", xml);
                Assert.DoesNotContain("pan PANNOTAVBL", standIns.Calls);
                Assert.True(File.Exists(Path.Combine(dir, "DSACMETR26QQ1-202425.xls")));

                // a second run answers the PAN found valid from the cache and asks again for the other
                lock (standIns.Calls) standIns.Calls.Clear();
                File.WriteAllText(cls_static.filePath, File.ReadAllText(cls_static.filePath).Replace("ACME TRADERS LTD", "ACME"));
                Snapshot();
                Assert.Contains("pan CCCPC9999D", standIns.Calls);
                Assert.DoesNotContain("pan BBBPB1234C", standIns.Calls);
                Assert.True(File.Exists(Path.Combine(dir, "DSACME26QQ1-202425.xls")));   // a deductor name shorter than six letters
            }
            finally
            {
                foreach (string name in made.Select(n => Path.Combine(Application.StartupPath, n)))
                {
                    if (File.Exists(name)) File.Delete(name);
                    if (Directory.Exists(name)) Directory.Delete(name, true);
                }
            }
        }
    }
}
