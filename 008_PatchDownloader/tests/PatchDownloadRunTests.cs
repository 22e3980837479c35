using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Ionic.Zip;
using Xunit;

namespace PatchDownloaderTests
{
    /// <summary>Runs the patch downloader as a user does, in a copy of its folder, against the
    /// local patch service; PatchUpdater.exe is a stand-in that notes its argument.</summary>
    public class PatchDownloadRunTests : IDisposable
    {
        private readonly string bin = AppDomain.CurrentDomain.BaseDirectory;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "patch008-" + Guid.NewGuid().ToString("N"));
        private readonly PatchHost host = new PatchHost();
        private readonly byte[] zip;

        public PatchDownloadRunTests()
        {
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(bin).Where(f => f.EndsWith(".dll") || f.EndsWith(".exe") || f.EndsWith(".config")))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            File.Copy(Path.Combine(bin, "dotNetFx45_Full_x86_x64.exe"), Path.Combine(dir, "PatchUpdater.exe"));
            MemoryStream ms = new MemoryStream();
            using (ZipFile z = new ZipFile())
            {
                byte[] setup = new byte[200000];
                new Random(1).NextBytes(setup);
                z.AddEntry("TDSPatch21.exe", setup);
                z.Save(ms);
            }
            zip = ms.ToArray();
            host.Files["/patches/TDSPatch21.exe"] = zip;
            host.Patches.Rows.Add("TDS Patch 2.1", host.Root + "patches/TDSPatch21.exe", "TDS Patch 2.1");
            host.Patches.Rows.Add("TDS Patch 2.0", "http://patches.example/patches/TDSPatch21.exe", "TDS Patch 2.0");
        }

        public void Dispose()
        {
            host.Dispose();
            Directory.Delete(dir, true);
        }

        private Process Run(string onlyDownload, string patch, string systemProxy = null)
        {
            string config = Path.Combine(dir, "PatchDownloader.exe.config");
            File.WriteAllText(config, File.ReadAllText(config)
                .Replace("value=\"N\"", "value=\"" + onlyDownload + "\"")
                .Replace("http://127.0.0.1:8008/", host.Root));
            ProcessStartInfo psi = new ProcessStartInfo("mono", "PatchDownloader.exe \"" + patch + "\"");
            psi.WorkingDirectory = dir;
            psi.UseShellExecute = false;
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            if (systemProxy != null) psi.EnvironmentVariables["http_proxy"] = systemProxy;
            return Process.Start(psi);
        }

        [Fact]
        public void NamedPatchIsListedDownloadedUnzippedAndHandedToTheUpdater()
        {
            Process p = Run("N", "TDS Patch 2.1");
            Assert.True(p.WaitForExit(60000));
            string log = Path.Combine(dir, "PatchUpdater.log");
            for (int i = 0; i < 100 && !File.Exists(log); i++) Thread.Sleep(100);
            Assert.Contains("POST /Service1.asmx ", host.Requests);
            Assert.Equal(zip, File.ReadAllBytes(Path.Combine(dir, "Files", "TDSPatch21.zip")));
            string updaterLog = File.ReadAllText(log).Trim();
            Assert.Equal(Path.Combine(dir, "WebtelPatch", "TDSPatch21.exe"), updaterLog.Replace('\\', '/').Replace("//", "/"));
        }

        [Fact]
        public void SetupDownloadResumesThroughTheProxyAndUnzips()
        {
            Directory.CreateDirectory(Path.Combine(dir, "Settings"));
            File.WriteAllText(Path.Combine(dir, "Settings", "proxySetting.xml"), "<root><name>127.0.0.1</name><port>" + host.ProxyPort + "</port><username></username><password></password><domain></domain></root>");
            Directory.CreateDirectory(Path.Combine(dir, "Files"));
            File.WriteAllBytes(Path.Combine(dir, "Files", "TDSPatch21.zip.progress"), zip.Take(1000).ToArray());
            Process p = Run("Y", "TDS Patch 2.0", host.Root);
            string unzipped = Path.Combine(dir, "WebtelPatch", "TDSPatch21.exe");
            for (int i = 0; i < 600 && !File.Exists(unzipped); i++) Thread.Sleep(100);
            Thread.Sleep(500);
            p.Kill();
            Assert.Contains("GET http://patches.example/patches/TDSPatch21.exe bytes=1000- via proxy", host.Requests);
            Assert.Equal(zip, File.ReadAllBytes(Path.Combine(dir, "Files", "TDSPatch21.exe.progress")));
            Assert.Equal(200000, new FileInfo(unzipped).Length);
        }

        [Fact]
        public void UnlistedPatchWaitsForTheUser()
        {
            Process p = Run("N", "TDS Patch 9.9");
            Assert.False(p.WaitForExit(8000));
            p.Kill();
            Assert.DoesNotContain(host.Requests, r => r.StartsWith("HEAD"));
        }
    }
}
