using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Xunit;

namespace WindowsApplication1Tests
{
    /// <summary>Starts the program as a user does, in a copy of its folder, against the local
    /// stand-ins (the licence service always refuses).</summary>
    public class ProgramRunTests : IDisposable
    {
        private readonly string bin = AppDomain.CurrentDomain.BaseDirectory;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "adp024-" + Guid.NewGuid().ToString("N"));
        private readonly StandIns standIns = new StandIns();
        private Process process;

        public ProgramRunTests()
        {
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(bin).Where(f => f.EndsWith(".dll") || f.EndsWith(".exe") || f.EndsWith(".config") || f.EndsWith(".cfg")))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            string config = Path.Combine(dir, "WindowsApplication1.exe.config");
            File.WriteAllText(config, File.ReadAllText(config).Replace("http://127.0.0.1:8024/", standIns.Root).Replace("http://127.0.0.1:8025/", standIns.Root));
        }

        public void Dispose()
        {
            if (process != null && !process.HasExited) process.Kill();
            standIns.Dispose();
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
        public void CdKeyTheLicenceServiceRefusesStartsNothing()
        {
            Directory.CreateDirectory(Path.Combine(dir, "Settings"));
            File.WriteAllText(Path.Combine(dir, "Settings", "RegDefault.ini"), "700123-TEST-KEY\n152950-160000-170000\nREG-ID-1\n");
            Run("700123-TEST-KEY");
            Assert.True(process.WaitForExit(30000));
            Assert.Contains("licence GetActiveYear", standIns.Calls);
            Assert.Contains("TDS KEY Fyear = 0", Log);
        }

        [Fact]
        public void PayrollStartMakesTheSnapshotAndCachesPanResults()
        {
            string work = Path.Combine(dir, "return");
            Directory.CreateDirectory(work);
            File.Copy(Path.Combine(bin, "Statement26Q.txt"), Path.Combine(work, "Statement26Q.txt"));
            File.WriteAllText(Path.Combine(work, "TDSCSI.csi"), "header\n");
            Directory.CreateDirectory(Path.Combine(dir, "Config"));
            File.WriteAllText(Path.Combine(dir, "Config", "core.txt"), "");
            standIns.ValidPans.Add("BBBPB1234C");
            Run(Path.Combine(work, "Statement26Q.txt"), "traceuser", "tracepass");
            string cache = Path.Combine(dir, "Info2", "MUMA12345B");
            Assert.True(WaitFor(() => File.Exists(cache), 60));
            Thread.Sleep(1000);
            string xml = File.ReadAllText(cache);
            Assert.Contains("<PANNo>BBBPB1234C</PANNo>\n    <IsValidPAN>true</IsValidPAN>", xml.Replace("\r", ""));
            Assert.Contains("<PANNo>CCCPC9999D</PANNo>\n    <IsValidPAN>false</IsValidPAN>", xml.Replace("\r", ""));
            Assert.DoesNotContain("pan PANNOTAVBL", standIns.Calls);
            Assert.True(File.Exists(Path.Combine(work, "DSACMETR26QQ1-202425.xls")));
            Assert.True(File.Exists(Path.Combine(dir, "Config", "TRACES.txt")));

            // a second run answers the PAN found valid from the cache and asks again for the other
            process.Kill();
            lock (standIns.Calls) standIns.Calls.Clear();
            DateTime cached = File.GetLastWriteTime(cache);
            Run(Path.Combine(work, "Statement26Q.txt"));
            Assert.True(WaitFor(() => File.GetLastWriteTime(cache) > cached, 60));
            Assert.Contains("pan CCCPC9999D", standIns.Calls);
            Assert.DoesNotContain("pan BBBPB1234C", standIns.Calls);
        }
    }
}
